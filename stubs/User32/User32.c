/* Stand-in for User32.dll's RegisterHotKey and UnregisterHotKey, which Linux lacks. Mono calls a
 * Declare ... Lib "User32.dll" only in a native library, and finds this one as libUser32.so beside
 * DeltaPlayer.exe. A hotkey is a grab of its key on the X root window; a press of it posts
 * WM_HOTKEY to the window through the ClientMessage that Mono's X11 driver turns into a posted
 * message (type _SWF_PostMessageAtom, data: hwnd, message, wParam, lParam). */
#include <X11/Xlib.h>
#include <X11/keysym.h>
#include <poll.h>
#include <pthread.h>
#include <stdint.h>

#define WM_HOTKEY 0x312
#define MAX_HOTKEYS 64

struct hotkey {
	intptr_t hwnd;
	int id, modifiers, vk;
	unsigned int state;
	KeyCode keycode;
};

static struct hotkey hotkeys[MAX_HOTKEYS];
static int hotkey_count;
static Display *display;
static Atom post_atom;
static int grab_failed;
static int (*mono_error_handler)(Display *, XErrorEvent *);
static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;

/* Num Lock (Mod2) and Caps Lock must not decide whether a hotkey is pressed. */
static const unsigned int lock_states[] = { 0, LockMask, Mod2Mask, LockMask | Mod2Mask };

/* The Windows virtual-key codes that a user may choose in Set Hotkeys. */
static KeySym keysym_of(int vk)
{
	if (vk >= 'A' && vk <= 'Z')
		return XK_a + (vk - 'A');
	if (vk >= '0' && vk <= '9')
		return XK_0 + (vk - '0');
	if (vk >= 0x60 && vk <= 0x69)
		return XK_KP_0 + (vk - 0x60);
	if (vk >= 0x70 && vk <= 0x87)
		return XK_F1 + (vk - 0x70);
	switch (vk) {
	case 0x20: return XK_space;
	case 0x21: return XK_Prior;
	case 0x22: return XK_Next;
	case 0x23: return XK_End;
	case 0x24: return XK_Home;
	case 0x25: return XK_Left;
	case 0x26: return XK_Up;
	case 0x27: return XK_Right;
	case 0x28: return XK_Down;
	case 0x2D: return XK_Insert;
	case 0x2E: return XK_Delete;
	case 0x6A: return XK_KP_Multiply;
	case 0x6B: return XK_KP_Add;
	case 0x6D: return XK_KP_Subtract;
	case 0x6F: return XK_KP_Divide;
	}
	return NoSymbol;
}

/* MOD_ALT, MOD_CONTROL, MOD_SHIFT and MOD_WIN; MOD_NOREPEAT (0x4000) is ignored. */
static unsigned int state_of(int modifiers)
{
	return (modifiers & 1 ? Mod1Mask : 0) | (modifiers & 2 ? ControlMask : 0) |
	       (modifiers & 4 ? ShiftMask : 0) | (modifiers & 8 ? Mod4Mask : 0);
}

static int on_error(Display *d, XErrorEvent *e)
{
	if (d != display)
		return mono_error_handler(d, e);
	grab_failed = 1;
	return 0;
}

static void grab(struct hotkey *k, int on)
{
	for (int i = 0; i < 4; i++) {
		if (on)
			XGrabKey(display, k->keycode, k->state | lock_states[i], DefaultRootWindow(display),
			         False, GrabModeAsync, GrabModeAsync);
		else
			XUngrabKey(display, k->keycode, k->state | lock_states[i], DefaultRootWindow(display));
	}
}

static void post_hotkey(unsigned int keycode, unsigned int state)
{
	state &= ~(LockMask | Mod2Mask);
	pthread_mutex_lock(&lock);
	for (int i = 0; i < hotkey_count; i++) {
		struct hotkey *k = &hotkeys[i];
		if (k->keycode != keycode || k->state != state)
			continue;
		XEvent ev = { 0 };
		ev.xclient.type = ClientMessage;
		ev.xclient.window = (Window)k->hwnd;
		ev.xclient.message_type = post_atom;
		ev.xclient.format = 32;
		ev.xclient.data.l[0] = k->hwnd;
		ev.xclient.data.l[1] = WM_HOTKEY;
		ev.xclient.data.l[2] = k->id;
		ev.xclient.data.l[3] = (k->vk << 16) | k->modifiers;
		XSendEvent(display, (Window)k->hwnd, False, NoEventMask, &ev);
		XFlush(display);
	}
	pthread_mutex_unlock(&lock);
}

static void *listen_keys(void *unused)
{
	struct pollfd fd = { ConnectionNumber(display), POLLIN, 0 };
	for (;;) {
		while (XPending(display)) {
			XEvent ev;
			XNextEvent(display, &ev);
			if (ev.type != KeyPress)
				continue;
			/* The press started a grab of the whole keyboard. Ending it lets the releases reach
			 * the player, as on Windows; else the player would think the modifier still down. */
			XUngrabKeyboard(display, ev.xkey.time);
			post_hotkey(ev.xkey.keycode, ev.xkey.state);
		}
		poll(&fd, 1, 100);
	}
	return unused;
}

/* Its own X connection and thread, opened at the first registration. */
static int open_display(void)
{
	pthread_t thread;
	if (display)
		return 1;
	XInitThreads();
	display = XOpenDisplay(NULL);
	if (!display)
		return 0;
	post_atom = XInternAtom(display, "_SWF_PostMessageAtom", False);
	pthread_create(&thread, NULL, listen_keys, NULL);
	return 1;
}

/* Answers 0 where Windows fails: a key it can't map, an id or a combination already registered. */
int RegisterHotKey(intptr_t hwnd, int id, int modifiers, int vk)
{
	struct hotkey k = { hwnd, id, modifiers & 0xF, vk, state_of(modifiers), 0 };
	int ok = 0;
	if (!open_display() || keysym_of(vk) == NoSymbol)
		return 0;
	k.keycode = XKeysymToKeycode(display, keysym_of(vk));
	pthread_mutex_lock(&lock);
	for (int i = 0; i < hotkey_count; i++)
		if ((hotkeys[i].hwnd == hwnd && hotkeys[i].id == id) ||
		    (hotkeys[i].keycode == k.keycode && hotkeys[i].state == k.state))
			goto done;
	if (!k.keycode || hotkey_count == MAX_HOTKEYS)
		goto done;
	/* A grab that another program holds fails as BadAccess, which comes back by XSync. */
	grab_failed = 0;
	mono_error_handler = XSetErrorHandler(on_error);
	grab(&k, 1);
	XSync(display, False);
	XSetErrorHandler(mono_error_handler);
	if (grab_failed) {
		grab(&k, 0);
		XFlush(display);
		goto done;
	}
	hotkeys[hotkey_count++] = k;
	ok = 1;
done:
	pthread_mutex_unlock(&lock);
	return ok;
}

int UnregisterHotKey(intptr_t hwnd, int id)
{
	int ok = 0;
	if (!display)
		return 0;
	pthread_mutex_lock(&lock);
	for (int i = 0; i < hotkey_count; i++) {
		if (hotkeys[i].hwnd != hwnd || hotkeys[i].id != id)
			continue;
		grab(&hotkeys[i], 0);
		XFlush(display);
		hotkeys[i] = hotkeys[--hotkey_count];
		ok = 1;
		break;
	}
	pthread_mutex_unlock(&lock);
	return ok;
}
