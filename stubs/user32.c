/* Stand-in for the calls VideoPaper makes into Windows' user32 (EnumWindows, GetClassName,
 * GetWindowText, SetParent, SystemParametersInfoA), done on the X display. Built as libuser32.so,
 * which Mono finds on LD_LIBRARY_PATH for Lib "user32". */
#include <X11/Xlib.h>
#include <X11/Xutil.h>
#include <stdint.h>
#include <stdio.h>

#define SPI_SETDESKWALLPAPER 0x14

typedef int (*EnumWindowsProc)(int hwnd, int lParam);

static Display *display;
static XErrorHandler monoHandler;

static int ignore(Display *d, XErrorEvent *e) { return 0; }

/* Opens the connection, and keeps a window that is gone from ending the program. */
static Display *begin(void)
{
    if (!display) display = XOpenDisplay(NULL);
    if (display) monoHandler = XSetErrorHandler(ignore);
    return display;
}

static void end(void)
{
    XSync(display, False);
    XSetErrorHandler(monoHandler);
}

/* Copies text into the caller's buffer of size max; gives the length copied. */
static int copy(char *buffer, int max, const char *text)
{
    int length;
    if (max <= 0) return 0;
    length = snprintf(buffer, max, "%s", text ? text : "");
    return length < max ? length : max - 1;
}

/* Lists the top-level windows, top of the stack first, until the callback gives 0. */
int EnumWindows(EnumWindowsProc proc, int lParam)
{
    Window root, parent, *children = NULL;
    unsigned int n = 0;
    if (!begin()) return 0;
    XQueryTree(display, DefaultRootWindow(display), &root, &parent, &children, &n);
    end();
    /* X lists the bottom of the stack first. */
    for (unsigned int i = n; i-- > 0;)
        if (!proc((int)children[i], lParam)) break;
    if (children) XFree(children);
    return 1;
}

int GetClassName(intptr_t hwnd, char *className, int max)
{
    XClassHint hint = { NULL, NULL };
    int length;
    if (!begin()) return 0;
    length = copy(className, max, XGetClassHint(display, (Window)hwnd, &hint) ? hint.res_class : NULL);
    end();
    if (hint.res_name) XFree(hint.res_name);
    if (hint.res_class) XFree(hint.res_class);
    return length;
}

int GetWindowText(intptr_t hwnd, char *text, int max)
{
    char *name = NULL;
    int length;
    if (!begin()) return 0;
    XFetchName(display, (Window)hwnd, &name);
    end();
    length = copy(text, max, name);
    if (name) XFree(name);
    return length;
}

/* Moves the top-level X window that holds hWndChild into hWndNewParent, where it stood on the
 * screen; gives the old parent. */
intptr_t SetParent(intptr_t hWndChild, intptr_t hWndNewParent)
{
    Window window = (Window)hWndChild, root, parent = 0, *children, child;
    unsigned int n;
    int x = 0, y = 0, parentX = 0, parentY = 0;
    if (!begin()) return 0;
    while (XQueryTree(display, window, &root, &parent, &children, &n)) {
        if (children) XFree(children);
        if (parent == root) break;
        window = parent;
    }
    XTranslateCoordinates(display, window, root, 0, 0, &x, &y, &child);
    XTranslateCoordinates(display, (Window)hWndNewParent, root, 0, 0, &parentX, &parentY, &child);
    XReparentWindow(display, window, (Window)hWndNewParent, x - parentX, y - parentY);
    end();
    return (intptr_t)parent;
}

int SystemParametersInfoA(int uAction, int uParam, const char *lpvParam, int fuWinIni)
{
    if (uAction != SPI_SETDESKWALLPAPER) return 0;
    printf("SystemParametersInfo: SPI_SETDESKWALLPAPER %s\n", lpvParam ? lpvParam : "");
    fflush(stdout);
    return 1;
}
