/* A stand-in for Windows' user32 on X11, not the Windows library: it answers the window API
   calls that AppExplorer declares from the X server the program runs on. Handles are X window
   ids and the desktop is the root window. X has no control id, so GetWindowLong answers 0. */
#include <X11/Xlib.h>
#include <X11/Xutil.h>
#include <stdint.h>
#include <string.h>
#include <strings.h>

#define GW_HWNDFIRST 0
#define GW_HWNDNEXT 2
#define GW_OWNER 4
#define GW_CHILD 5

typedef struct { int left, top, right, bottom; } RECT;

static Display *dpy;

/* A window can go away between two calls; X's default handler would end the program. */
static int ignore_error(Display *d, XErrorEvent *e) { return 0; }

static Display *display(void)
{
    if (!dpy) {
        dpy = XOpenDisplay(NULL);
        XSetErrorHandler(ignore_error);
    }
    return dpy;
}

/* The children of w, bottom-most first as X stacks them, and its parent. */
static Window *children(Window w, Window *parent, unsigned int *n)
{
    Window root, *kids = NULL;
    *parent = 0;
    if (!XQueryTree(display(), w, &root, parent, &kids, n)) *n = 0;
    return kids;
}

static int copy_text(const char *text, char *buf, int cch)
{
    int len = text ? (int)strlen(text) : 0;
    if (len > cch - 1) len = cch - 1;
    if (len > 0) memcpy(buf, text, len);
    buf[len] = 0;
    return len;
}

int GetDesktopWindow(void) { return (int)DefaultRootWindow(display()); }

int GetWindow(int hwnd, int cmd)
{
    Window parent, owner, found = 0, *kids;
    unsigned int n, i;
    if (cmd == GW_OWNER)
        return XGetTransientForHint(display(), hwnd, &owner) ? (int)owner : 0;
    kids = children(hwnd, &parent, &n);
    if (cmd != GW_CHILD) {
        if (kids) XFree(kids);
        kids = children(parent, &parent, &n);
    }
    if (cmd == GW_CHILD || cmd == GW_HWNDFIRST) {
        if (n) found = kids[n - 1];
    } else if (cmd == GW_HWNDNEXT) {
        for (i = 1; i < n; i++)
            if (kids[i] == (Window)hwnd) found = kids[i - 1];
    }
    if (kids) XFree(kids);
    return (int)found;
}

int GetWindowTextA(int hwnd, char *buf, int cch)
{
    char *name = NULL;
    int len;
    XFetchName(display(), hwnd, &name);
    len = copy_text(name, buf, cch);
    if (name) XFree(name);
    return len;
}

int GetClassNameA(int hwnd, char *buf, int cch)
{
    XClassHint hint = { NULL, NULL };
    int len;
    XGetClassHint(display(), hwnd, &hint);
    len = copy_text(hint.res_class, buf, cch);
    if (hint.res_name) XFree(hint.res_name);
    if (hint.res_class) XFree(hint.res_class);
    return len;
}

int IsWindowVisible(int hwnd)
{
    XWindowAttributes a;
    return XGetWindowAttributes(display(), hwnd, &a) && a.map_state == IsViewable;
}

int GetWindowRect(int hwnd, RECT *rect)
{
    XWindowAttributes a;
    Window child;
    if (!XGetWindowAttributes(display(), hwnd, &a)) return 0;
    XTranslateCoordinates(display(), hwnd, a.root, 0, 0, &rect->left, &rect->top, &child);
    rect->right = rect->left + a.width;
    rect->bottom = rect->top + a.height;
    return 1;
}

int SetForegroundWindow(int hwnd)
{
    XRaiseWindow(display(), hwnd);
    XFlush(display());
    return 1;
}

int FindWindowExA(int parent, int after, const char *cls, const char *title)
{
    char text[256];
    int hwnd = after ? GetWindow(after, GW_HWNDNEXT) : GetWindow(parent ? parent : GetDesktopWindow(), GW_CHILD);
    for (; hwnd; hwnd = GetWindow(hwnd, GW_HWNDNEXT)) {
        if (cls && (GetClassNameA(hwnd, text, sizeof text), strcasecmp(text, cls))) continue;
        if (title && (GetWindowTextA(hwnd, text, sizeof text), strcmp(text, title))) continue;
        return hwnd;
    }
    return 0;
}

int GetWindowLongA(int hwnd, int index) { return 0; }

/* Calls back for each descendant, a window before its own children, until the callback says 0. */
static int enum_descendants(Window w, int (*callback)(intptr_t, intptr_t), intptr_t param)
{
    Window parent, *kids;
    unsigned int n, i;
    int go = 1;
    kids = children(w, &parent, &n);
    for (i = n; go && i-- > 0;)
        go = callback((intptr_t)kids[i], param) && enum_descendants(kids[i], callback, param);
    if (kids) XFree(kids);
    return go;
}

int EnumChildWindows(intptr_t parent, int (*callback)(intptr_t, intptr_t), intptr_t param)
{
    return enum_descendants((Window)parent, callback, param);
}
