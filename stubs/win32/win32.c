/*
 * Stand-in for the Windows DLLs user32, uxtheme and gdi32 that MintUI calls
 * through P/Invoke, for running MintUI under Mono on X11. The Makefile builds
 * this one file as libuser32.so, libuxtheme.so and libgdi32.so so that Mono
 * finds a library for each DllImport. It is NOT an implementation of the
 * Windows API: each function only does what makes sense on X11 with
 * libgdiplus, and only the functions MintUI calls are here.
 */
#include <stdint.h>
#include <X11/Xlib.h>

typedef void GpGraphics;

/* From libgdiplus: a GDI+ graphics drawing on an X drawable, and its release. */
int GdipCreateFromXDrawable_linux(Drawable drawable, Display *display,
                                  GpGraphics **graphics);
int GdipDeleteGraphics(GpGraphics *graphics);

typedef struct {
    int32_t size;
    int32_t flags;
    void *window;
    int32_t timeout;
} TRACKMOUSEEVENT;

static Display *display;
static TRACKMOUSEEVENT last_mouse_event;
static uint32_t window_dcs; /* handed out by GetWindowDC and not yet released */

/* uxtheme: X11 has no visual styles to switch off. */
int32_t SetWindowTheme(void *window, const uint16_t *app_name,
                       const uint16_t *id_list)
{
    (void)window;
    (void)app_name;
    (void)id_list;
    return 0; /* S_OK */
}

/*
 * user32: Mono's Control.Handle is the client X window; its parent is the
 * control's whole window, non-client band included. The returned "DC" is a
 * libgdiplus GpGraphics on that parent, which is what libgdiplus'
 * GdipCreateFromHDC (behind Graphics.FromHdc) expects. ReleaseDC frees it.
 */
void *GetWindowDC(void *handle)
{
    Window root, parent, *children;
    unsigned int count;
    GpGraphics *graphics = NULL;

    if (!display) {
        display = XOpenDisplay(NULL);
        if (!display)
            return NULL;
        XSynchronize(display, True);
    }
    if (!XQueryTree(display, (Window)handle, &root, &parent, &children, &count))
        return NULL;
    if (children)
        XFree(children);
    if (GdipCreateFromXDrawable_linux(parent, display, &graphics) != 0)
        return NULL;
    window_dcs++;
    return graphics;
}

/* user32: frees a DC from GetWindowDC; 1 when it was released. */
int32_t ReleaseDC(void *handle, GpGraphics *dc)
{
    (void)handle;
    if (!dc || GdipDeleteGraphics(dc) != 0)
        return 0;
    window_dcs--;
    return 1;
}

/* user32: the GDI objects in use (flags 0, GR_GDIOBJECTS) are the DCs not released. */
uint32_t GetGuiResources(void *process, uint32_t flags)
{
    (void)process;
    return flags == 0 ? window_dcs : 0;
}

/* user32: keeps the request; X11 reports pointer leave itself. */
int32_t TrackMouseEvent(TRACKMOUSEEVENT *event)
{
    last_mouse_event = *event;
    return 1;
}

/* gdi32: GDI+ gets the font through PrivateFontCollection; nothing to add. */
void *AddFontMemResourceEx(void *font, uint32_t length, void *reserved,
                           uint32_t *count)
{
    (void)font;
    (void)length;
    (void)reserved;
    *count = 1;
    return (void *)1;
}
