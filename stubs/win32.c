/* Stands in for the Windows DLLs that Spotify2Skype calls: built as libkernel32.so (Sleep)
   and libuser32.so (FindWindow, GetWindowText over X11). A window's class is WM_CLASS's
   class, its title is WM_NAME as UTF-8; with no display or no match they give 0. */
#include <string.h>
#include <unistd.h>
#include <X11/Xlib.h>
#include <X11/Xatom.h>
#include <X11/Xutil.h>

void Sleep(int ms) { usleep((useconds_t)ms * 1000); }

static Display *own;
static XErrorHandler others;

/* A window that goes away during a walk gives BadWindow on this connection: ignored here, where
   Xlib's default would end the process. Errors of the host's own connections go on to its handler. */
static int ignore_own(Display *d, XErrorEvent *e) {
    return d == own ? 0 : others ? others(d, e) : 0;
}

static Display *display(void) {
    if (!own && (own = XOpenDisplay(NULL))) others = XSetErrorHandler(ignore_own);
    return own;
}

/* The title of w, to be freed with XFree, or NULL. */
static char *title(Display *d, Window w) {
    Atom type; int format; unsigned long n, after; unsigned char *data = NULL;
    if (XGetWindowProperty(d, w, XA_WM_NAME, 0, 4096, False, AnyPropertyType,
                           &type, &format, &n, &after, &data) != Success) return NULL;
    return (char *)data;
}

static Window find(Display *d, Window w, const char *cls, const char *name) {
    XClassHint hint;
    if (XGetClassHint(d, w, &hint)) {
        int match = hint.res_class && strcmp(hint.res_class, cls) == 0;
        XFree(hint.res_name); XFree(hint.res_class);
        if (match && name) {
            char *t = title(d, w);
            match = t && strcmp(t, name) == 0;
            if (t) XFree(t);
        }
        if (match) return w;
    }
    Window root, parent, *children, found = 0; unsigned int n;
    if (!XQueryTree(d, w, &root, &parent, &children, &n)) return 0;
    for (unsigned int i = 0; i < n && !found; i++) found = find(d, children[i], cls, name);
    if (children) XFree(children);
    return found;
}

Window FindWindow(const char *lpClassName, const char *lpWindowName) {
    Display *d = display();
    return d && lpClassName ? find(d, DefaultRootWindow(d), lpClassName, lpWindowName) : 0;
}

int GetWindowText(Window hWnd, char *lpString, int nMaxCount) {
    Display *d = display();
    if (!d || !hWnd || nMaxCount <= 0) return 0;
    char *t = title(d, hWnd);
    int len = t ? (int)strlen(t) : 0;
    if (len >= nMaxCount) len = nMaxCount - 1;
    memcpy(lpString, t ? t : "", len);
    lpString[len] = 0;
    if (t) XFree(t);
    return len;
}
