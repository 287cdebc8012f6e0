/*
 * Stand-in for Windows' user32 (hotkeys and the active window), built as libuser32.so beside the
 * assemblies that declare "user32". It records the hotkeys that windows register, answers
 * GetActiveWindow with the window that the host made active (SetActiveWindow), reports no key as
 * down, and tells the host which window holds a key (HotKeyOwner), so that the host can deliver
 * WM_HOTKEY to it as Windows does.
 */
#include <stddef.h>

#define MAX_HOTKEYS 64

typedef struct {
    void *hwnd;
    int id;
    unsigned modifiers;
    unsigned vk;
} hotkey;

static hotkey hotkeys[MAX_HOTKEYS];
static int hotkey_count;
static void *active_window;

/* Fails, as Windows does, when another registration holds the same key. */
int RegisterHotKey(void *hwnd, int id, unsigned modifiers, unsigned vk)
{
    for (int i = 0; i < hotkey_count; i++)
        if (hotkeys[i].modifiers == modifiers && hotkeys[i].vk == vk)
            return 0;
    if (hotkey_count == MAX_HOTKEYS)
        return 0;
    hotkeys[hotkey_count].hwnd = hwnd;
    hotkeys[hotkey_count].id = id;
    hotkeys[hotkey_count].modifiers = modifiers;
    hotkeys[hotkey_count].vk = vk;
    hotkey_count++;
    return 1;
}

int UnregisterHotKey(void *hwnd, int id)
{
    for (int i = 0; i < hotkey_count; i++) {
        if (hotkeys[i].hwnd == hwnd && hotkeys[i].id == id) {
            hotkeys[i] = hotkeys[--hotkey_count];
            return 1;
        }
    }
    return 0;
}

void *GetActiveWindow(void)
{
    return active_window;
}

void *SetActiveWindow(void *hwnd)
{
    void *previous = active_window;
    active_window = hwnd;
    return previous;
}

short GetAsyncKeyState(int vk)
{
    return 0;
}

/* The window that registered the key, with its hotkey id; NULL when none holds it. */
void *HotKeyOwner(unsigned modifiers, unsigned vk, int *id)
{
    for (int i = 0; i < hotkey_count; i++) {
        if (hotkeys[i].modifiers == modifiers && hotkeys[i].vk == vk) {
            *id = hotkeys[i].id;
            return hotkeys[i].hwnd;
        }
    }
    return NULL;
}
