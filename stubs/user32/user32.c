/* Stand-in for the few Windows user32 calls the parts make (GetForegroundWindow, GetWindowText,
 * GetWindowRect, LockWindowUpdate), for Mono's WinForms on X11, where a window handle is an X window.
 * Without a window manager (Xvfb) X keeps no foreground window, so the top-most mapped top-level
 * window stands for it. Built by stubs/user32/build into bin/; each part's dll.config maps user32 here. */
#include <X11/Xlib.h>
#include <X11/Xutil.h>
#include <string.h>

typedef struct { int left, top, right, bottom; } RECT;

static Display *display;
static int failed;

static int ignore_error(Display *d, XErrorEvent *e) { failed = 1; return 0; }

/* Opens the display once and lets X errors of a window already gone fail the call, not the process. */
static XErrorHandler begin(void)
{
    if (!display) display = XOpenDisplay(NULL);
    failed = 0;
    return display ? XSetErrorHandler(ignore_error) : NULL;
}

static int end(XErrorHandler previous)
{
    XSync(display, False);
    XSetErrorHandler(previous);
    return !failed;
}

static Window parent_of(Window w, Window *root)
{
    Window parent = 0, *children = NULL;
    unsigned int count;
    if (!XQueryTree(display, w, root, &parent, &children, &count)) return 0;
    if (children) XFree(children);
    return parent;
}

/* The window a form's handle names is the client area inside the top-level window that holds the title. */
void *GetForegroundWindow(void)
{
    XErrorHandler previous = begin();
    Window root, parent, *children = NULL, found = 0;
    unsigned int count, i;
    XWindowAttributes attributes;
    if (!display) return NULL;
    if (XQueryTree(display, DefaultRootWindow(display), &root, &parent, &children, &count)) {
        for (i = count; i-- > 0 && !found;)
            if (XGetWindowAttributes(display, children[i], &attributes) && attributes.map_state == IsViewable) {
                Window *inner = NULL, r, p;
                unsigned int n;
                found = children[i];
                if (XQueryTree(display, found, &r, &p, &inner, &n) && n > 0) found = inner[0];
                if (inner) XFree(inner);
            }
        if (children) XFree(children);
    }
    end(previous);
    return (void *)found;
}

static int window_text(Window w, char *text, int size)
{
    XErrorHandler previous = begin();
    char *name = NULL;
    Window root, parent;
    if (!display || size <= 0) return 0;
    text[0] = 0;
    if (!XFetchName(display, w, &name) || !name) {
        parent = parent_of(w, &root);
        if (parent && parent != root && parent_of(parent, &root) == root) XFetchName(display, parent, &name);
    }
    if (name) { strncpy(text, name, size - 1); text[size - 1] = 0; XFree(name); }
    if (!end(previous)) text[0] = 0;
    return strlen(text);
}

int GetWindowText(void *hwnd, char *text, int size) { return window_text((Window)hwnd, text, size); }
int GetWindowTextA(void *hwnd, char *text, int size) { return window_text((Window)hwnd, text, size); }

/* A control's handle is its client area; the window around it holds the border, as Windows counts it. */
int GetWindowRect(void *hwnd, RECT *rect)
{
    XErrorHandler previous = begin();
    XWindowAttributes attributes;
    Window child, root, w = (Window)hwnd, parent;
    int x = 0, y = 0;
    if (!display) return 0;
    parent = parent_of(w, &root);
    if (parent && parent != root) w = parent;
    if (XGetWindowAttributes(display, w, &attributes) &&
        XTranslateCoordinates(display, w, attributes.root, 0, 0, &x, &y, &child)) {
        rect->left = x; rect->top = y;
        rect->right = x + attributes.width; rect->bottom = y + attributes.height;
    }
    return end(previous);
}

/* Mono's WinForms paints on its own; locking a window against redraw has nothing to hold back. */
int LockWindowUpdate(void *hwnd) { return 1; }
