/* Stand-in for Explorer's WorkerW desktop window: a full-screen window of class "WorkerW" that the
 * window manager leaves alone (override-redirect) and that keeps to the bottom of the stack. When a
 * newer one is mapped, as after a restart of Explorer, this one hides and keeps still. */
#include <X11/Xlib.h>
#include <X11/Xutil.h>
#include <string.h>

static int ignore(Display *display, XErrorEvent *error) { return 0; }

static int isWorkerW(Display *display, Window window)
{
    XClassHint hint = { NULL, NULL };
    int found = XGetClassHint(display, window, &hint) && hint.res_class && !strcmp(hint.res_class, "WorkerW");
    if (hint.res_name) XFree(hint.res_name);
    if (hint.res_class) XFree(hint.res_class);
    return found;
}

int main(void)
{
    Display *display = XOpenDisplay(NULL);
    XSetWindowAttributes attributes;
    XClassHint hint = { "WorkerW", "WorkerW" };
    XEvent event;
    Window window, root, other;
    int screen, hidden = 0;
    if (!display) return 1;
    XSetErrorHandler(ignore);
    screen = DefaultScreen(display);
    root = RootWindow(display, screen);
    attributes.override_redirect = True;
    attributes.background_pixel = BlackPixel(display, screen);
    window = XCreateWindow(display, root, 0, 0, DisplayWidth(display, screen), DisplayHeight(display, screen), 0,
                           CopyFromParent, InputOutput, CopyFromParent, CWOverrideRedirect | CWBackPixel, &attributes);
    XSetClassHint(display, window, &hint);
    XSelectInput(display, root, SubstructureNotifyMask);
    XMapWindow(display, window);
    XLowerWindow(display, window);
    for (;;) {
        XNextEvent(display, &event);
        if (event.type == MapNotify) other = event.xmap.window;
        else if (event.type == ConfigureNotify) other = event.xconfigure.window;
        else continue;
        if (hidden || other == window) continue;
        if (event.type == MapNotify && isWorkerW(display, other)) {
            XUnmapWindow(display, window);
            hidden = 1;
        } else {
            XLowerWindow(display, window);
        }
    }
}
