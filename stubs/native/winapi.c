/* Stand-in for the Windows GDI32 and User32 calls that Startup.currentColorDepth makes
 * (GetDesktopWindow, GetWindowDC, GetDeviceCaps, ReleaseDC). Mono maps the DLL names to this
 * library through the <dllmap> entries in WS4000.exe.config. GetDeviceCaps(BITSPIXEL) answers
 * the real depth of the X display named by DISPLAY. */
#include <X11/Xlib.h>

#define BITSPIXEL 12

static Display *display;

int GetDesktopWindow(void)
{
    return 1;
}

int GetWindowDC(int hWnd)
{
    if (display == NULL)
        display = XOpenDisplay(NULL);
    return display != NULL ? hWnd : 0;
}

int ReleaseDC(int hWnd, int hDC)
{
    return hDC != 0;
}

int GetDeviceCaps(int hdc, int index)
{
    if (hdc == 0 || display == NULL || index != BITSPIXEL)
        return 0;
    return DefaultDepth(display, DefaultScreen(display));
}
