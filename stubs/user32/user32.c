/* Stand-in for the Windows library user32.dll (not to be had here): the window calls that the
 * program makes, answered from the X server named by DISPLAY. A window handle is an X window id.
 * Mono loads this library as libuser32.so for "user32.dll" (beside the exe or on LD_LIBRARY_PATH).
 * Build: gcc -shared -fPIC -o libuser32.so user32.c -lX11 -lXRes */
#include <X11/Xlib.h>
#include <X11/Xatom.h>
#include <X11/extensions/XRes.h>
#include <stdint.h>
#include <string.h>
#include <stdlib.h>

typedef struct { int32_t left, top, right, bottom; } RECT;

/* A call on a window that is gone fails as on Windows instead of ending the program. */
static int ignore(Display *d, XErrorEvent *e) { (void)d; (void)e; return 0; }

static Display *display(void) {
    static Display *d = NULL;
    if (!d && (d = XOpenDisplay(NULL))) XSetErrorHandler(ignore);
    return d;
}

static Window window_of(void *handle) { return (Window)((uintptr_t)handle & 0xffffffffu); }

static int property(Display *d, Window w, const char *name, Atom type, unsigned char **data, unsigned long *count) {
    Atom actual; int format; unsigned long after;
    *data = NULL;
    return XGetWindowProperty(d, w, XInternAtom(d, name, False), 0, 1024, False, type, &actual, &format,
                              count, &after, data) == Success && *data && *count > 0;
}

/* The window itself or the first window below it that carries the property. */
static Window holder(Display *d, Window w, const char *name) {
    unsigned char *data; unsigned long n;
    if (property(d, w, name, AnyPropertyType, &data, &n)) { XFree(data); return w; }
    if (data) XFree(data);
    Window root, parent, *children = NULL, found = 0; unsigned int count = 0;
    if (XQueryTree(d, w, &root, &parent, &children, &count)) {
        for (unsigned int i = 0; i < count && !found; i++) found = holder(d, children[i], name);
        if (children) XFree(children);
    }
    return found;
}

/* The focused top-level window: _NET_ACTIVE_WINDOW of a window manager, else the input focus. */
void *GetForegroundWindow(void) {
    Display *d = display();
    if (!d) return NULL;
    Window root = DefaultRootWindow(d), w = 0;
    unsigned char *data; unsigned long n;
    if (property(d, root, "_NET_ACTIVE_WINDOW", XA_WINDOW, &data, &n)) w = *(Window *)data;
    if (data) XFree(data);
    if (!w) { int revert; XGetInputFocus(d, &w, &revert); }
    if (w == None || w == PointerRoot) return NULL;
    for (;;) {
        Window r, parent, *children = NULL; unsigned int count;
        if (!XQueryTree(d, w, &r, &parent, &children, &count)) return NULL;
        if (children) XFree(children);
        if (parent == root || parent == 0) break;
        w = parent;
    }
    return (void *)(uintptr_t)w;
}

uint32_t GetWindowThreadProcessId(void *handle, uint32_t *processId) {
    Display *d = display();
    uint32_t pid = 0;
    Window w = d ? holder(d, window_of(handle), "_NET_WM_PID") : 0;
    unsigned char *data; unsigned long n;
    if (w && property(d, w, "_NET_WM_PID", XA_CARDINAL, &data, &n)) pid = (uint32_t)*(unsigned long *)data;
    if (w && data) XFree(data);
    if (!pid && d) {
        /* A window without _NET_WM_PID: the X server knows the process of the client that made it. */
        Window client = holder(d, window_of(handle), "WM_NAME"); /* not the frame of a window manager */
        XResClientIdSpec spec = { client ? client : window_of(handle), XRES_CLIENT_ID_PID_MASK };
        long count = 0; XResClientIdValue *ids = NULL;
        if (XResQueryClientIds(d, 1, &spec, &count, &ids) == Success) {
            for (long i = 0; i < count; i++)
                if (XResGetClientIdType(&ids[i]) == XRES_CLIENT_ID_PID && XResGetClientPid(&ids[i]) > 0) pid = (uint32_t)XResGetClientPid(&ids[i]);
            XResClientIdsDestroy(count, ids);
        }
    }
    if (processId) *processId = pid;
    return pid;
}

static char *title(Display *d, Window w) {
    unsigned char *data; unsigned long n;
    Window t = holder(d, w, "_NET_WM_NAME");
    if (t && property(d, t, "_NET_WM_NAME", XInternAtom(d, "UTF8_STRING", False), &data, &n)) return (char *)data;
    t = holder(d, w, "WM_NAME");
    if (t && property(d, t, "WM_NAME", AnyPropertyType, &data, &n)) return (char *)data;
    return NULL;
}

int GetWindowTextLengthA(void *handle) {
    Display *d = display();
    char *text = d ? title(d, window_of(handle)) : NULL;
    int length = text ? (int)strlen(text) : 0;
    if (text) XFree(text);
    return length;
}

int GetWindowTextA(void *handle, char *buffer, int size) {
    Display *d = display();
    if (!buffer || size <= 0) return 0;
    char *text = d ? title(d, window_of(handle)) : NULL;
    int length = text ? (int)strlen(text) : 0;
    if (length > size - 1) length = size - 1;
    if (text) memcpy(buffer, text, length);
    buffer[length] = 0;
    if (text) XFree(text);
    return length;
}

int GetWindowRect(void *handle, RECT *rect) {
    Display *d = display();
    XWindowAttributes a; Window child;
    if (!d || !rect || !XGetWindowAttributes(d, window_of(handle), &a)) return 0;
    int x, y;
    XTranslateCoordinates(d, window_of(handle), DefaultRootWindow(d), 0, 0, &x, &y, &child);
    rect->left = x; rect->top = y; rect->right = x + a.width; rect->bottom = y + a.height;
    return 1;
}

/* 0 hides, 3 maximizes (to the screen's size, and _NET_WM_STATE for a window manager), others show. */
int ShowWindow(void *handle, int command) {
    Display *d = display();
    Window w = window_of(handle);
    XWindowAttributes a;
    if (!d || !XGetWindowAttributes(d, w, &a)) return 0;
    int wasVisible = a.map_state == IsViewable;
    if (command == 0) XUnmapWindow(d, w);
    else XMapRaised(d, w);
    if (command == 3) {
        XEvent e; memset(&e, 0, sizeof e);
        e.xclient.type = ClientMessage; e.xclient.window = w; e.xclient.format = 32;
        e.xclient.message_type = XInternAtom(d, "_NET_WM_STATE", False);
        e.xclient.data.l[0] = 1;
        e.xclient.data.l[1] = XInternAtom(d, "_NET_WM_STATE_MAXIMIZED_VERT", False);
        e.xclient.data.l[2] = XInternAtom(d, "_NET_WM_STATE_MAXIMIZED_HORZ", False);
        XSendEvent(d, DefaultRootWindow(d), False, SubstructureRedirectMask | SubstructureNotifyMask, &e);
        XMoveResizeWindow(d, w, 0, 0, DisplayWidth(d, DefaultScreen(d)), DisplayHeight(d, DefaultScreen(d)));
    }
    XFlush(d);
    return wasVisible;
}
