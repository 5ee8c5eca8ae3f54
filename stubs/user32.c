/*
 * A stand-in for Windows' user32.dll on X11, for running AlneTor under Mono.
 * It holds only the functions the program imports, each doing its work on the X server:
 * the monitors (from USER32_MONITORS, "WxH+X+Y" each or "none" for an adapter output with no
 * monitor attached, else one monitor the size of the screen),
 * the foreground window (the X input focus) and its move, and hotkeys (a key grab on the root
 * window; a press posts WM_HOTKEY to the registering window as Mono's _SWF_PostMessageAtom).
 * Build: gcc -shared -fPIC -o libuser32.so user32.c -lX11 -lpthread (and copy to libUser32.so).
 */
#include <X11/Xlib.h>
#include <X11/Xutil.h>
#include <X11/keysym.h>
#include <poll.h>
#include <pthread.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

#define MAX_MONITORS 16
#define MAX_HOTKEYS 16
#define WM_HOTKEY 0x0312
#define MOD_ALT 1
#define MOD_CONTROL 2
#define MOD_SHIFT 4
#define MOD_WIN 8

typedef struct {
    int cb;
    char DeviceName[32];
    char DeviceString[128];
    int StateFlags;
    char DeviceID[128];
    char DeviceKey[128];
} DISPLAY_DEVICE;

typedef struct {
    char dmDeviceName[32];
    short dmSpecVersion, dmDriverVersion, dmSize, dmDriverExtra;
    int dmFields;
    int dmPositionX, dmPositionY;
    int dmDisplayOrientation, dmDisplayFixedOutput;
    short dmColor, dmDuplex, dmYResolution, dmTTOption, dmCollate;
    char dmFormName[32];
    short dmLogPixels;
    int dmBitsPerPel, dmPelsWidth, dmPelsHeight, dmDisplayFlags, dmDisplayFrequency;
    int dmICMMethod, dmICMIntent, dmMediaType, dmDitherType, dmReserved1, dmReserved2;
    int dmPanningWidth, dmPanningHeight;
} DEVMODE;

typedef struct { int left, top, right, bottom; } RECT;

typedef struct { int x, y, w, h; } monitor; /* w 0: no monitor attached */

typedef struct {
    int used, id;
    Window hwnd;
    KeyCode keycode;
    unsigned int state;
    unsigned int fsModifiers, vk;
} hotkey;

static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
static Display *dpy;
static hotkey hotkeys[MAX_HOTKEYS];
static pthread_t listener;
static int listening;

/* The display, opened on first use; callers hold the lock. */
static Display *display(void)
{
    if (!dpy) dpy = XOpenDisplay(NULL);
    return dpy;
}

static int monitors(monitor *m)
{
    const char *spec = getenv("USER32_MONITORS");
    int n = 0;
    if (spec && *spec) {
        char *copy = strdup(spec), *save = NULL;
        for (char *tok = strtok_r(copy, " ,;", &save); tok && n < MAX_MONITORS; tok = strtok_r(NULL, " ,;", &save))
            if (sscanf(tok, "%dx%d+%d+%d", &m[n].w, &m[n].h, &m[n].x, &m[n].y) == 4) n++;
            else if (!strcmp(tok, "none")) m[n++].w = 0;
        free(copy);
    }
    if (n == 0) {
        pthread_mutex_lock(&lock);
        Display *d = display();
        if (d) {
            m[0].x = m[0].y = 0;
            m[0].w = DisplayWidth(d, DefaultScreen(d));
            m[0].h = DisplayHeight(d, DefaultScreen(d));
            n = 1;
        }
        pthread_mutex_unlock(&lock);
    }
    return n;
}

/* "\\.\DISPLAYn" (n from 1) to its index, or -1. */
static int monitor_index(const char *name, int count)
{
    int n;
    if (!name) return 0;
    if (sscanf(name, "\\\\.\\DISPLAY%d", &n) != 1 || n < 1 || n > count) return -1;
    return n - 1;
}

/* Adapters \\.\DISPLAY1.. with lpDevice NULL; with an adapter's name, its one monitor, if any.
 * A failed call leaves *dd as it was. */
int EnumDisplayDevices(const char *lpDevice, unsigned int iDevNum, DISPLAY_DEVICE *dd, unsigned int dwFlags)
{
    monitor m[MAX_MONITORS];
    int count = monitors(m);
    (void)dwFlags;
    if (!lpDevice) {
        if ((int)iDevNum >= count) return 0;
        memset(dd->DeviceName, 0, sizeof(DISPLAY_DEVICE) - sizeof(int));
        snprintf(dd->DeviceName, sizeof dd->DeviceName, "\\\\.\\DISPLAY%u", iDevNum + 1);
        snprintf(dd->DeviceString, sizeof dd->DeviceString, "X11 Display Adapter");
        dd->StateFlags = 1 | (iDevNum == 0 ? 4 : 0);
        return 1;
    }
    int i = monitor_index(lpDevice, count);
    if (i < 0 || iDevNum != 0 || !m[i].w) return 0;
    memset(dd->DeviceName, 0, sizeof(DISPLAY_DEVICE) - sizeof(int));
    snprintf(dd->DeviceName, sizeof dd->DeviceName, "%s\\Monitor0", lpDevice);
    snprintf(dd->DeviceString, sizeof dd->DeviceString, "X11 Monitor %dx%d", m[i].w, m[i].h);
    dd->StateFlags = 1;
    return 1;
}

int EnumDisplaySettings(const char *deviceName, int modeNum, DEVMODE *dm)
{
    monitor m[MAX_MONITORS];
    int count = monitors(m);
    int i = monitor_index(deviceName, count);
    (void)modeNum;
    if (i < 0 || !m[i].w) return 0;
    dm->dmPositionX = m[i].x;
    dm->dmPositionY = m[i].y;
    dm->dmPelsWidth = m[i].w;
    dm->dmPelsHeight = m[i].h;
    dm->dmBitsPerPel = 24;
    dm->dmFields = 0x20 | 0x40000 | 0x80000 | 0x100000; /* position, bits, width, height */
    return 1;
}

/* The top-level window that holds the input focus. */
void *GetForegroundWindow(void)
{
    Window focus, root, parent, *children;
    unsigned int n;
    int revert;
    pthread_mutex_lock(&lock);
    Display *d = display();
    if (!d) { pthread_mutex_unlock(&lock); return NULL; }
    XGetInputFocus(d, &focus, &revert);
    if (focus == None || focus == PointerRoot) focus = None;
    while (focus != None && XQueryTree(d, focus, &root, &parent, &children, &n)) {
        if (children) XFree(children);
        if (parent == root) break;
        focus = parent;
    }
    pthread_mutex_unlock(&lock);
    return (void *)focus;
}

int GetWindowRect(void *hWnd, RECT *r)
{
    XWindowAttributes a;
    Window child;
    int x, y, ok = 0;
    pthread_mutex_lock(&lock);
    Display *d = display();
    if (d && hWnd && XGetWindowAttributes(d, (Window)hWnd, &a) &&
        XTranslateCoordinates(d, (Window)hWnd, a.root, -a.border_width, -a.border_width, &x, &y, &child)) {
        r->left = x;
        r->top = y;
        r->right = x + a.width + 2 * a.border_width;
        r->bottom = y + a.height + 2 * a.border_width;
        ok = 1;
    }
    pthread_mutex_unlock(&lock);
    return ok;
}

int MoveWindow(void *hWnd, int x, int y, int nWidth, int nHeight, int bRepaint)
{
    (void)bRepaint;
    pthread_mutex_lock(&lock);
    Display *d = display();
    if (d && hWnd) {
        XMoveResizeWindow(d, (Window)hWnd, x, y, nWidth > 0 ? nWidth : 1, nHeight > 0 ? nHeight : 1);
        XSync(d, False);
    }
    pthread_mutex_unlock(&lock);
    return d && hWnd;
}

static KeySym keysym_of(unsigned int vk)
{
    if (vk >= 'A' && vk <= 'Z') return XK_a + (vk - 'A');
    if (vk >= '0' && vk <= '9') return XK_0 + (vk - '0');
    if (vk >= 0x60 && vk <= 0x69) return XK_KP_0 + (vk - 0x60);
    if (vk >= 0x70 && vk <= 0x87) return XK_F1 + (vk - 0x70);
    switch (vk) {
    case 0x08: return XK_BackSpace;
    case 0x09: return XK_Tab;
    case 0x0D: return XK_Return;
    case 0x13: return XK_Pause;
    case 0x1B: return XK_Escape;
    case 0x20: return XK_space;
    case 0x21: return XK_Prior;
    case 0x22: return XK_Next;
    case 0x23: return XK_End;
    case 0x24: return XK_Home;
    case 0x25: return XK_Left;
    case 0x26: return XK_Up;
    case 0x27: return XK_Right;
    case 0x28: return XK_Down;
    case 0x2C: return XK_Print;
    case 0x2D: return XK_Insert;
    case 0x2E: return XK_Delete;
    }
    return NoSymbol;
}

static unsigned int state_of(unsigned int fsModifiers)
{
    return (fsModifiers & MOD_ALT ? Mod1Mask : 0) | (fsModifiers & MOD_CONTROL ? ControlMask : 0) |
           (fsModifiers & MOD_SHIFT ? ShiftMask : 0) | (fsModifiers & MOD_WIN ? Mod4Mask : 0);
}

/* Caps Lock and Num Lock (Mod2) do not change a hotkey. */
static const unsigned int lock_masks[] = { 0, LockMask, Mod2Mask, LockMask | Mod2Mask };

static void grab(hotkey *h, int on)
{
    Window root = DefaultRootWindow(dpy);
    for (size_t i = 0; i < sizeof lock_masks / sizeof *lock_masks; i++) {
        if (on) XGrabKey(dpy, h->keycode, h->state | lock_masks[i], root, False, GrabModeAsync, GrabModeAsync);
        else XUngrabKey(dpy, h->keycode, h->state | lock_masks[i], root);
    }
    XSync(dpy, False);
}

static void post_hotkey(const hotkey *h)
{
    XEvent ev;
    memset(&ev, 0, sizeof ev);
    ev.xclient.type = ClientMessage;
    ev.xclient.window = h->hwnd;
    ev.xclient.message_type = XInternAtom(dpy, "_SWF_PostMessageAtom", False);
    ev.xclient.format = 32;
    ev.xclient.data.l[0] = (long)h->hwnd;
    ev.xclient.data.l[1] = WM_HOTKEY;
    ev.xclient.data.l[2] = h->id;
    ev.xclient.data.l[3] = (long)((h->vk << 16) | h->fsModifiers);
    XSendEvent(dpy, h->hwnd, False, NoEventMask, &ev);
    XFlush(dpy);
}

static void *listen_keys(void *unused)
{
    struct pollfd p;
    (void)unused;
    for (;;) {
        pthread_mutex_lock(&lock);
        p.fd = ConnectionNumber(dpy);
        while (XPending(dpy)) {
            XEvent ev;
            XNextEvent(dpy, &ev);
            if (ev.type != KeyPress) continue;
            unsigned int state = ev.xkey.state & ~(LockMask | Mod2Mask);
            for (int i = 0; i < MAX_HOTKEYS; i++)
                if (hotkeys[i].used && hotkeys[i].keycode == ev.xkey.keycode && hotkeys[i].state == state)
                    post_hotkey(&hotkeys[i]);
        }
        pthread_mutex_unlock(&lock);
        p.events = POLLIN;
        poll(&p, 1, 100);
    }
    return NULL;
}

int RegisterHotKey(void *hWnd, int id, unsigned int fsModifiers, unsigned int vk)
{
    int ok = 0;
    pthread_mutex_lock(&lock);
    KeySym sym = keysym_of(vk);
    if (display() && sym != NoSymbol) {
        hotkey *free_slot = NULL;
        ok = 1;
        for (int i = 0; i < MAX_HOTKEYS; i++) {
            if (hotkeys[i].used && hotkeys[i].hwnd == (Window)hWnd && hotkeys[i].id == id) ok = 0;
            if (!hotkeys[i].used && !free_slot) free_slot = &hotkeys[i];
        }
        ok = ok && free_slot;
        if (ok) {
            free_slot->used = 1;
            free_slot->id = id;
            free_slot->hwnd = (Window)hWnd;
            free_slot->keycode = XKeysymToKeycode(dpy, sym);
            free_slot->state = state_of(fsModifiers);
            free_slot->fsModifiers = fsModifiers;
            free_slot->vk = vk;
            grab(free_slot, 1);
            if (!listening) listening = pthread_create(&listener, NULL, listen_keys, NULL) == 0;
        }
    }
    pthread_mutex_unlock(&lock);
    return ok;
}

int UnregisterHotKey(void *hWnd, int id)
{
    int ok = 0;
    pthread_mutex_lock(&lock);
    for (int i = 0; i < MAX_HOTKEYS; i++) {
        if (hotkeys[i].used && hotkeys[i].hwnd == (Window)hWnd && hotkeys[i].id == id) {
            grab(&hotkeys[i], 0);
            hotkeys[i].used = 0;
            ok = 1;
        }
    }
    pthread_mutex_unlock(&lock);
    return ok;
}
