/* Stand-in for user32.dll's GetAsyncKeyState, as FormMain's F11 timer calls it: the key's state
 * is read from the X display ($DISPLAY). High bit set (a negative short) while the key is down,
 * 0 when it is up, when the key has no mapping here, or when there is no display.
 * Mapped virtual keys: VK_F1 (0x70) to VK_F24 (0x87). */
#include <X11/Xlib.h>
#include <X11/keysym.h>

static Display *display;
static int tried;

short GetAsyncKeyState(int vKey)
{
    char keys[32];
    KeyCode code;

    if (vKey < 0x70 || vKey > 0x87)
        return 0;
    if (!tried) {
        tried = 1;
        display = XOpenDisplay(NULL);
    }
    if (!display)
        return 0;
    code = XKeysymToKeycode(display, XK_F1 + (vKey - 0x70));
    if (!code)
        return 0;
    XQueryKeymap(display, keys);
    return (keys[code / 8] & (1 << (code % 8))) ? (short)0x8000 : 0;
}
