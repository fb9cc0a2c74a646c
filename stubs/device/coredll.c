/* Stand-in for Windows CE's coredll.dll: the few calls the parts import.
 * PostMessage/SendMessage hand the message to the managed sink that the MessageWindow
 * stand-in (stubs/WindowsCE.Forms) registers; it delivers to the window with that handle
 * (0xFFFF: every window). RegisterHotKey records the key, and CorePressHotKey (the
 * stand-in's own export) presses or releases it: WM_HOTKEY to the registered window.
 * SystemParametersInfo(SPI_GETPLATFORMTYPE) answers the first line of
 * DEVICE_DIR/platform.txt, "PocketPC" when absent. PlaySound logs the sound on stderr. */
#include "device.h"

typedef intptr_t (*message_sink)(intptr_t hwnd, int msg, intptr_t wparam, intptr_t lparam, int send);
static message_sink sink;

void CoreSetMessageSink(message_sink s) { sink = s; }

int PostMessage(intptr_t hwnd, int msg, intptr_t wparam, intptr_t lparam)
{
    return sink ? sink(hwnd, msg, wparam, lparam, 0) != 0 : 0;
}

intptr_t SendMessage(intptr_t hwnd, int msg, intptr_t wparam, intptr_t lparam)
{
    return sink ? sink(hwnd, msg, wparam, lparam, 1) : 0;
}

#define WM_HOTKEY 0x0312
#define MAX_HOTKEYS 32
static struct { intptr_t hwnd; int id; unsigned vk; } hotkeys[MAX_HOTKEYS];
static int hotkey_count;

int RegisterHotKey(intptr_t hwnd, int id, unsigned modifiers, unsigned vk)
{
    for (int i = 0; i < hotkey_count; i++)
        if (hotkeys[i].hwnd == hwnd && hotkeys[i].id == id) { hotkeys[i].vk = vk; return 1; }
    if (hotkey_count == MAX_HOTKEYS) return 0;
    hotkeys[hotkey_count].hwnd = hwnd;
    hotkeys[hotkey_count].id = id;
    hotkeys[hotkey_count].vk = vk;
    hotkey_count++;
    return 1;
}

int UnregisterHotKey(intptr_t hwnd, int id)
{
    for (int i = 0; i < hotkey_count; i++)
        if (hotkeys[i].hwnd == hwnd && hotkeys[i].id == id) {
            hotkeys[i] = hotkeys[--hotkey_count];
            return 1;
        }
    return 0;
}

/* The stand-in's own export: press (down != 0) or release the hardware key vk.
 * Returns how many registered windows were told. */
int CorePressHotKey(unsigned vk, int down)
{
    int told = 0;
    for (int i = 0; i < hotkey_count; i++)
        if (hotkeys[i].vk == vk) {
            PostMessage(hotkeys[i].hwnd, WM_HOTKEY, hotkeys[i].id,
                        (intptr_t)((vk << 16) | (down ? 0 : 0x1000)));
            told++;
        }
    return told;
}

#define SPI_GETPLATFORMTYPE 257
int SystemParametersInfo(unsigned action, unsigned param, char *pv, int winini)
{
    if (action != SPI_GETPLATFORMTYPE || !pv) return 0;
    char line[256];
    if (!device_read_line("platform.txt", line, sizeof line)) strcpy(line, "PocketPC");
    size_t room = param ? param : 1;
    snprintf(pv, room, "%s", line); /* writes no further than the name: callers' buffers may be smaller than param */
    return 1;
}

int PlaySound(const char *sound, int hmod, int flags)
{
    fprintf(stderr, "PlaySound: %s\n", sound ? sound : "(none)");
    return 1;
}

void SipShowIM(unsigned flags) { }
