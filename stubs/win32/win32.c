/* Stand-in for the Windows calls that SelecPoint declares, GetDC and ReleaseDC (user32) and GetPixel
 * (gdi32), on X11. It is not Windows' GDI: a device context here is a connection to the X display,
 * and GetPixel reads one pixel of the screen. The program's App.config maps both DLLs to this library
 * under Mono. */
#include <X11/Xlib.h>
#include <X11/Xutil.h>
#include <stdint.h>

#define CLR_INVALID 0xFFFFFFFFu

/* The device context of the whole screen, which is what SelecPoint asks for (hWnd 0). */
void *GetDC(void *hWnd)
{
    (void)hWnd;
    return XOpenDisplay(NULL);
}

/* Gives back a device context that GetDC gave: closes its connection to the display. */
int ReleaseDC(void *hWnd, void *hdc)
{
    (void)hWnd;
    if (hdc == NULL)
        return 0;
    XCloseDisplay(hdc);
    return 1;
}

/* One colour channel of an X pixel, scaled to 0..255. */
static uint32_t channel(unsigned long pixel, unsigned long mask)
{
    int shift = __builtin_ctzl(mask);
    unsigned long top = mask >> shift;
    return (uint32_t)(((pixel & mask) >> shift) * 255 / top);
}

/* The screen pixel at (x, y) as 0x00BBGGRR, red in the low byte, or CLR_INVALID off the screen. */
uint32_t GetPixel(void *hdc, int x, int y)
{
    Display *display = hdc;
    if (display == NULL)
        return CLR_INVALID;
    int screen = DefaultScreen(display);
    if (x < 0 || y < 0 || x >= DisplayWidth(display, screen) || y >= DisplayHeight(display, screen))
        return CLR_INVALID;
    XImage *image = XGetImage(display, RootWindow(display, screen), x, y, 1, 1, AllPlanes, ZPixmap);
    if (image == NULL)
        return CLR_INVALID;
    unsigned long pixel = XGetPixel(image, 0, 0);
    Visual *visual = DefaultVisual(display, screen);
    XDestroyImage(image);
    return channel(pixel, visual->red_mask)
        | channel(pixel, visual->green_mask) << 8
        | channel(pixel, visual->blue_mask) << 16;
}
