/* Stand-in for the hotkey service of Windows' user32.dll (RegisterHotKey and UnregisterHotKey
 * only), so that FolderBrowser's Hotkey class runs under Mono on X11. Mono loads
 * DllImport("user32.dll") as libuser32.so from LD_LIBRARY_PATH.
 * A registered key combination is grabbed on the X root window. When it is pressed, WM_HOTKEY
 * is posted to the window that registered it, the way Mono's X11 driver posts its own window
 * messages: a ClientMessage "_SWF_PostMessageAtom" holding hwnd, message, wParam and lParam.
 * Build: gcc -shared -fPIC -o stubs/libuser32.so stubs/user32.c -lX11 -lpthread */
#include <X11/Xlib.h>
#include <errno.h>
#include <poll.h>
#include <pthread.h>

#define WM_HOTKEY 0x312
#define MOD_ALT 0x1
#define MOD_CONTROL 0x2
#define MOD_SHIFT 0x4
#define ERROR_HOTKEY_ALREADY_REGISTERED 1409
#define ERROR_HOTKEY_NOT_REGISTERED 1419
#define MAX_HOTKEYS 32

struct hotkey { Window hwnd; int id; unsigned int fsModifiers, vk; KeyCode keycode; unsigned int state; };

static struct hotkey hotkeys[MAX_HOTKEYS];
static int count;
static Display *display;
static Atom post_message;
static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
static int grab_refused;
static XErrorHandler program_handler;

/* Caps Lock and Num Lock must not keep a hotkey from firing: each combination is grabbed with
 * and without them. */
static const unsigned int lock_states[] = { 0, LockMask, Mod2Mask, LockMask | Mod2Mask };

/* Reads the display only under the lock, so that a grab's error reaches grab() and no other
 * thread. */
static void *listen_keys(void *unused) {
    struct pollfd connection = { ConnectionNumber(display), POLLIN, 0 };
    XEvent event;
    for (;;) {
        poll(&connection, 1, -1);
        pthread_mutex_lock(&lock);
        while (XPending(display)) {
            XNextEvent(display, &event);
            if (event.type != KeyPress) continue;
            unsigned int state = event.xkey.state & (ShiftMask | ControlMask | Mod1Mask);
            for (int i = 0; i < count; i++) {
                if (hotkeys[i].keycode != event.xkey.keycode || hotkeys[i].state != state) continue;
                XEvent message = { 0 };
                message.xclient.type = ClientMessage;
                message.xclient.window = hotkeys[i].hwnd;
                message.xclient.message_type = post_message;
                message.xclient.format = 32;
                message.xclient.data.l[0] = hotkeys[i].hwnd;
                message.xclient.data.l[1] = WM_HOTKEY;
                message.xclient.data.l[2] = hotkeys[i].id;
                message.xclient.data.l[3] = (hotkeys[i].vk << 16) | hotkeys[i].fsModifiers;
                XSendEvent(display, hotkeys[i].hwnd, False, NoEventMask, &message);
            }
        }
        XFlush(display);
        pthread_mutex_unlock(&lock);
    }
    return NULL;
}

/* Errors on this library's own connection: a refused grab is noted for grab(), and a message to
 * a window that is gone is dropped. Errors on other connections go on to the program's handler. */
static int on_error(Display *connection, XErrorEvent *error) {
    if (connection != display) return program_handler(connection, error);
    if (error->error_code == BadAccess) grab_refused = 1;
    return 0;
}

/* Grabs or ungrabs one combination; returns 0 when the X server refuses it (another program
 * holds it). */
static int grab(KeyCode keycode, unsigned int state, int on) {
    Window root = DefaultRootWindow(display);
    grab_refused = 0;
    for (int i = 0; i < 4; i++) {
        if (on) XGrabKey(display, keycode, state | lock_states[i], root, False, GrabModeAsync, GrabModeAsync);
        else XUngrabKey(display, keycode, state | lock_states[i], root);
    }
    XSync(display, False);
    return !grab_refused;
}

int RegisterHotKey(Window hwnd, int id, unsigned int fsModifiers, unsigned int vk) {
    static pthread_t listener;
    KeySym keysym;
    if (vk >= 'A' && vk <= 'Z') keysym = vk - 'A' + 'a';
    else if (vk >= '0' && vk <= '9') keysym = vk;
    else { errno = ERROR_HOTKEY_NOT_REGISTERED; return 0; }

    pthread_mutex_lock(&lock);
    if (!display) {
        display = XOpenDisplay(NULL);
        if (!display) { pthread_mutex_unlock(&lock); errno = ERROR_HOTKEY_NOT_REGISTERED; return 0; }
        post_message = XInternAtom(display, "_SWF_PostMessageAtom", False);
        program_handler = XSetErrorHandler(on_error);
        pthread_create(&listener, NULL, listen_keys, NULL);
    }
    struct hotkey key = { hwnd, id, fsModifiers, vk, XKeysymToKeycode(display, keysym), 0 };
    if (fsModifiers & MOD_ALT) key.state |= Mod1Mask;
    if (fsModifiers & MOD_CONTROL) key.state |= ControlMask;
    if (fsModifiers & MOD_SHIFT) key.state |= ShiftMask;
    int ok = count < MAX_HOTKEYS && key.keycode && grab(key.keycode, key.state, 1);
    if (ok) hotkeys[count++] = key;
    else errno = ERROR_HOTKEY_ALREADY_REGISTERED;
    pthread_mutex_unlock(&lock);
    return ok;
}

int UnregisterHotKey(Window hwnd, int id) {
    int i = 0;
    pthread_mutex_lock(&lock);
    while (i < count && (hotkeys[i].hwnd != hwnd || hotkeys[i].id != id)) i++;
    int found = i < count;
    if (found) {
        grab(hotkeys[i].keycode, hotkeys[i].state, 0);
        hotkeys[i] = hotkeys[--count];
    }
    pthread_mutex_unlock(&lock);
    if (!found) errno = ERROR_HOTKEY_NOT_REGISTERED;
    return found;
}
