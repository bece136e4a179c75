/* Stand-in for Windows' user32.dll, which can't be had here: FindWindowA alone, as Module1 calls it.
   It looks for a top-level window of the given title (_NET_WM_NAME) on the X display and returns
   its id, or 0 when there is none; the class name is not looked at. */
#include <X11/Xlib.h>
#include <string.h>

int FindWindowA(const char *lpClassName, const char *lpWindowName)
{
    Display *display = lpWindowName == NULL ? NULL : XOpenDisplay(NULL);
    Window root, parent, *children = NULL;
    unsigned int count, i;
    int found = 0;

    if (display == NULL)
        return 0;
    Atom name = XInternAtom(display, "_NET_WM_NAME", False);
    Atom utf8 = XInternAtom(display, "UTF8_STRING", False);
    if (XQueryTree(display, DefaultRootWindow(display), &root, &parent, &children, &count)) {
        for (i = 0; i < count && found == 0; i++) {
            Atom type;
            int format;
            unsigned long length, rest;
            unsigned char *title = NULL;
            if (XGetWindowProperty(display, children[i], name, 0, 1024, False, utf8, &type, &format,
                                   &length, &rest, &title) == Success && title != NULL) {
                if (strcmp((const char *)title, lpWindowName) == 0)
                    found = (int)children[i];
                XFree(title);
            }
        }
        XFree(children);
    }
    XCloseDisplay(display);
    return found;
}
