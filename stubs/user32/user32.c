/* Stand-in for user32.dll's GetWindowRect (Windows) under Mono on X11. WordX2.dll.config maps
   WordX2.dll's "user32" P/Invokes to this library. Mono's Windows Forms handles are X11 window ids,
   so the rectangle is that window's area in root-window (screen) coordinates. */
#include <X11/Xlib.h>
#include <stdint.h>

typedef struct { int32_t left, top, right, bottom; } RECT;

/* A handle that names no window must give FALSE, not Xlib's default exit on the X error. */
static int ignore_error(Display *display, XErrorEvent *error) { (void)display; (void)error; return 0; }

int32_t GetWindowRect(void *hWnd, RECT *rect)
{
    Display *display = XOpenDisplay(NULL);
    if (!display) return 0;

    XErrorHandler previous = XSetErrorHandler(ignore_error);
    Window window = (Window)(uintptr_t)hWnd, child;
    XWindowAttributes attributes;
    int x, y;
    int found = XGetWindowAttributes(display, window, &attributes)
        && XTranslateCoordinates(display, window, attributes.root, 0, 0, &x, &y, &child);
    XSync(display, False);
    XSetErrorHandler(previous);
    XCloseDisplay(display);

    if (!found) return 0;
    rect->left = x;
    rect->top = y;
    rect->right = x + attributes.width;
    rect->bottom = y + attributes.height;
    return 1;
}
