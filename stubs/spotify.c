/* Stands in for Spotify: an X11 window of class SpotifyMainWindow titled
   "Spotify - <first argument>" (UTF-8), or "Spotify" without one, until it is ended. */
#include <stdio.h>
#include <string.h>
#include <X11/Xlib.h>
#include <X11/Xatom.h>
#include <X11/Xutil.h>

int main(int argc, char **argv) {
    Display *d = XOpenDisplay(NULL);
    if (!d) { fputs("spotify: no X display\n", stderr); return 1; }
    Window w = XCreateSimpleWindow(d, DefaultRootWindow(d), 0, 0, 300, 100, 0, 0, 0);
    char name[] = "spotify", cls[] = "SpotifyMainWindow", title[1024] = "Spotify";
    XClassHint hint = { name, cls };
    XSetClassHint(d, w, &hint);
    if (argc > 1) snprintf(title, sizeof title, "Spotify - %s", argv[1]);
    XChangeProperty(d, w, XA_WM_NAME, XInternAtom(d, "UTF8_STRING", False), 8,
                    PropModeReplace, (unsigned char *)title, (int)strlen(title));
    XMapWindow(d, w);
    for (XEvent e;;) XNextEvent(d, &e);
}
