/* Stand-in for the few calls SyraRia makes into Windows' user32.dll, built as libuser32.so and
   libUser32.so for Mono. Hotkeys are kept in a table (one owner for each key combination) but no
   key press is ever delivered; window rectangles come from the X server through Xlib. */
#include <stdint.h>
#include <X11/Xlib.h>

typedef struct { int32_t left, top, right, bottom; } RECT;
typedef struct { void *hwnd; int id, mods, vk, used; } HOTKEY;

static HOTKEY hotkeys[64];
static Display *display;

int RegisterHotKey(void *hwnd, int id, int mods, int vk)
{
    int i, free_slot = -1;
    for (i = 0; i < 64; i++) {
        if (hotkeys[i].used && hotkeys[i].mods == mods && hotkeys[i].vk == vk)
            return 0;
        if (!hotkeys[i].used && free_slot < 0)
            free_slot = i;
    }
    if (free_slot < 0)
        return 0;
    hotkeys[free_slot] = (HOTKEY){ hwnd, id, mods, vk, 1 };
    return 1;
}

int UnregisterHotKey(void *hwnd, int id)
{
    int i;
    for (i = 0; i < 64; i++) {
        if (hotkeys[i].used && hotkeys[i].hwnd == hwnd && hotkeys[i].id == id) {
            hotkeys[i].used = 0;
            return 1;
        }
    }
    return 0;
}

int ReleaseCapture(void)
{
    return 1;
}

int SendMessage(void *hwnd, int msg, int wparam, int lparam)
{
    return 0;
}

int GetWindowRect(void *hwnd, RECT *rect)
{
    XWindowAttributes attributes;
    Window child;
    int x, y;

    if (!display && !(display = XOpenDisplay(NULL)))
        return 0;
    if (!XGetWindowAttributes(display, (Window)(uintptr_t)hwnd, &attributes))
        return 0;
    XTranslateCoordinates(display, (Window)(uintptr_t)hwnd, attributes.root, 0, 0, &x, &y, &child);
    rect->left = x;
    rect->top = y;
    rect->right = x + attributes.width;
    rect->bottom = y + attributes.height;
    return 1;
}
