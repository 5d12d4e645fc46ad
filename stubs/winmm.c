/* Stand-in for mciSendStringA of Windows' winmm.dll, which Module1 declares, built off Windows
   as libwinmm.so beside the exe, where Mono looks for "winmm.dll". No sound is made: it keeps
   the devices that are open by alias, answers open / play / stop / close as the MCI would, and
   writes each command it gets to standard error. */
#include <stdio.h>
#include <string.h>

#define MCIERR_INVALID_DEVICE_NAME 263
#define MCIERR_FILE_NOT_FOUND 275
#define MCIERR_UNRECOGNIZED_COMMAND 261
#define MAX_OPEN 16

static char open_aliases[MAX_OPEN][64];

static int find_alias(const char *alias)
{
    int i;
    for (i = 0; i < MAX_OPEN; i++)
        if (open_aliases[i][0] && strcmp(open_aliases[i], alias) == 0)
            return i;
    return -1;
}

unsigned int mciSendStringA(const char *command, char *returnString, unsigned int returnLength, void *callback)
{
    char verb[16] = "", alias[64] = "", file[1024] = "";
    const char *at;
    FILE *f;
    int slot;

    fprintf(stderr, "winmm: %s\n", command);
    if (sscanf(command, "%15s", verb) != 1)
        return MCIERR_UNRECOGNIZED_COMMAND;
    if (strcmp(verb, "open") == 0) {
        at = strstr(command, " alias ");
        if (strncmp(command, "open sequencer!", 15) != 0 || !at || sscanf(at + 7, "%63s", alias) != 1)
            return MCIERR_UNRECOGNIZED_COMMAND;
        if (at - (command + 15) >= (long)sizeof file)
            return MCIERR_FILE_NOT_FOUND;
        memcpy(file, command + 15, at - (command + 15));
        f = fopen(file, "rb");
        if (!f)
            return MCIERR_FILE_NOT_FOUND;
        fclose(f);
        if (find_alias(alias) < 0) {
            for (slot = 0; slot < MAX_OPEN && open_aliases[slot][0]; slot++)
                ;
            if (slot == MAX_OPEN)
                return MCIERR_INVALID_DEVICE_NAME;
            strcpy(open_aliases[slot], alias);
        }
        return 0;
    }
    if (sscanf(command, "%*s %63s", alias) != 1 || (slot = find_alias(alias)) < 0)
        return MCIERR_INVALID_DEVICE_NAME;
    if (strcmp(verb, "close") == 0)
        open_aliases[slot][0] = 0;
    else if (strcmp(verb, "play") != 0 && strcmp(verb, "stop") != 0)
        return MCIERR_UNRECOGNIZED_COMMAND;
    return 0;
}
