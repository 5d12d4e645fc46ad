/* Stand-in for the two functions of Windows' user32.dll that BACKGROUND declares, built off
   Windows as libuser32.so beside the exe, where Mono looks for "user32.dll".
   GetSystemMetrics(0) / (1) give the width / height of the X display the program runs on;
   SetWindowPos only reports success, the form itself sets its size. */
typedef struct Display Display;
Display *XOpenDisplay(const char *name);
int XDefaultScreen(Display *display);
int XDisplayWidth(Display *display, int screen);
int XDisplayHeight(Display *display, int screen);
int XCloseDisplay(Display *display);

int GetSystemMetrics(int which)
{
    Display *display;
    int size = 0;
    if (which != 0 && which != 1)
        return 0;
    display = XOpenDisplay(0);
    if (!display)
        return 0;
    if (which == 0)
        size = XDisplayWidth(display, XDefaultScreen(display));
    else
        size = XDisplayHeight(display, XDefaultScreen(display));
    XCloseDisplay(display);
    return size;
}

int SetWindowPos(void *hWnd, void *hWndInsertAfter, int x, int y, int cx, int cy, int flags)
{
    return 1;
}
