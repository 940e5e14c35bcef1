/* Stand-in for the Windows DLL user32: the two calls that FormMain declares, done over X11 so
 * that Mono (which loads libuser32.so for "user32") can close the program's reminder boxes.
 * Window handles are X window ids. */
#include <string.h>
#include <X11/Xlib.h>
#include <X11/Xatom.h>
#include <X11/Xutil.h>

#define WM_CLOSE 0x10

/* The window's title: _NET_WM_NAME (UTF-8) if set, else WM_NAME; 1 when it equals title. */
static int has_title(Display *d, Window w, const char *title)
{
    Atom type;
    int format, same = 0;
    unsigned long count, rest;
    unsigned char *name = NULL;
    Atom net_name = XInternAtom(d, "_NET_WM_NAME", False);
    if (XGetWindowProperty(d, w, net_name, 0, 4096, False, AnyPropertyType, &type, &format,
                           &count, &rest, &name) == Success && name != NULL) {
        same = strcmp((char *)name, title) == 0;
        XFree(name);
        return same;
    }
    char *old_name = NULL;
    if (XFetchName(d, w, &old_name) && old_name != NULL) {
        same = strcmp(old_name, title) == 0;
        XFree(old_name);
    }
    return same;
}

/* The first viewable window at or below parent whose name is title, else 0. Top-level windows are
 * the root's children, or a window manager's frames' children. */
static Window find_named(Display *d, Window parent, const char *title)
{
    Window root, up, *children = NULL, found = 0;
    unsigned int n = 0;
    if (!XQueryTree(d, parent, &root, &up, &children, &n))
        return 0;
    for (unsigned int i = n; i-- > 0 && !found;) {
        XWindowAttributes attributes;
        if (XGetWindowAttributes(d, children[i], &attributes) && attributes.map_state == IsViewable)
            found = has_title(d, children[i], title) ? children[i] : find_named(d, children[i], title);
    }
    if (children != NULL)
        XFree(children);
    return found;
}

/* The id of a viewable top-level window named title, else 0. The class is not looked at. */
int FindWindowA(const char *class_name, const char *title)
{
    (void)class_name;
    if (title == NULL)
        return 0;
    Display *d = XOpenDisplay(NULL);
    if (d == NULL)
        return 0;
    Window found = find_named(d, DefaultRootWindow(d), title);
    XCloseDisplay(d);
    return (int)found;
}

/* WM_CLOSE becomes the window manager's close request (WM_DELETE_WINDOW); other messages are
 * not delivered and return 0. */
int PostMessageA(int hwnd, int msg, int wparam, int lparam)
{
    (void)wparam;
    (void)lparam;
    if (msg != WM_CLOSE || hwnd == 0)
        return 0;
    Display *d = XOpenDisplay(NULL);
    if (d == NULL)
        return 0;
    XEvent event;
    memset(&event, 0, sizeof event);
    event.xclient.type = ClientMessage;
    event.xclient.window = (Window)(unsigned int)hwnd;
    event.xclient.message_type = XInternAtom(d, "WM_PROTOCOLS", False);
    event.xclient.format = 32;
    event.xclient.data.l[0] = (long)XInternAtom(d, "WM_DELETE_WINDOW", False);
    event.xclient.data.l[1] = CurrentTime;
    Status sent = XSendEvent(d, event.xclient.window, False, NoEventMask, &event);
    XCloseDisplay(d);
    return sent != 0;
}
