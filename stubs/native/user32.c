/* Stand-in for user32.dll's RegisterHotKey/UnregisterHotKey (Mono loads "user32" as
 * libuser32.so). There are no system-wide keys here: the registrations are kept in a table in
 * this library, and the host stand-in asks it with the extra export HotKeyFind(mods, vk, &hwnd,
 * &id), which returns 1 and fills hwnd and id when that key is registered (0 otherwise), to
 * deliver WM_HOTKEY itself. As on Windows, a key (modifiers + virtual key) registered once
 * cannot be registered again (RegisterHotKey returns 0) while its window lives; the host tells
 * which windows live through HotKeyWatch, so a destroyed window's keys are released. Registering
 * a window's id twice keeps both until each is unregistered. MOD_NOREPEAT (0x4000) is ignored. */
#define MAX_KEYS 64

static struct { int hwnd, id, mods, vk; } keys[MAX_KEYS];
static int count;
static int (*alive)(int hwnd);

void HotKeyWatch(int (*window_alive)(int hwnd))
{
    alive = window_alive;
}

int HotKeyFind(int mods, int vk, int *hwnd, int *id)
{
    int i;
    for (i = 0; i < count; i++)
        if (keys[i].mods == (mods & ~0x4000) && keys[i].vk == vk) {
            *hwnd = keys[i].hwnd;
            *id = keys[i].id;
            return 1;
        }
    return 0;
}

int UnregisterHotKey(int hwnd, int id);

int RegisterHotKey(int hwnd, int id, int mods, int vk)
{
    int h, i;
    if (HotKeyFind(mods, vk, &h, &i) && alive && !alive(h))
        UnregisterHotKey(h, i);
    if (count == MAX_KEYS || HotKeyFind(mods, vk, &h, &i))
        return 0;
    keys[count].hwnd = hwnd;
    keys[count].id = id;
    keys[count].mods = mods & ~0x4000;
    keys[count++].vk = vk;
    return 1;
}

int UnregisterHotKey(int hwnd, int id)
{
    int i;
    for (i = 0; i < count; i++)
        if (keys[i].hwnd == hwnd && keys[i].id == id) {
            keys[i] = keys[--count];
            return 1;
        }
    return 0;
}
