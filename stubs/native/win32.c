/* Stand-in for the user32, shell32 and Imm32 functions that allaBex declares, for Mono on Linux
   (mapped by <dllmap> in App.config). What X11 can tell is asked of the X server (libX11 is
   opened at run time, so no X headers are needed to build); scroll positions and window longs are
   kept per window; the rest answers as a PC without digitizer, IME or message queue for these
   windows would. Build: gcc -shared -fPIC -O2 -fvisibility=hidden -o libwin32stub.so win32.c -ldl */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <fcntl.h>
#include <pthread.h>
#include <stdint.h>
#include <string.h>
#include <strings.h>
#include <sys/wait.h>
#include <unistd.h>

#define API __attribute__((visibility("default")))
typedef unsigned long Window;
typedef struct { char *res_name, *res_class; } ClassHint;
typedef struct { int x, y; } POINT;
typedef struct { int left, top, right, bottom; } RECT;

static pthread_mutex_t mx = PTHREAD_MUTEX_INITIALIZER;
static void *dpy;
static Window root;
static int xerr;
static void *(*pOpen)(const char *);
static Window (*pRoot)(void *);
static int (*pQueryPointer)(void *, Window, Window *, Window *, int *, int *, int *, int *, unsigned *);
static int (*pGeometry)(void *, Window, Window *, int *, int *, unsigned *, unsigned *, unsigned *, unsigned *);
static int (*pTranslate)(void *, Window, Window, int, int, int *, int *, Window *);
static int (*pQueryTree)(void *, Window, Window *, Window *, Window **, unsigned *);
static int (*pFetchName)(void *, Window, char **);
static int (*pClassHint)(void *, Window, ClassHint *);
static int (*pFree)(void *);
static int (*pRaise)(void *, Window);
static int (*pFocus)(void *, Window, int, unsigned long);
static int (*pSync)(void *, int);
static void *(*pErrorHandler)(void *);

static int on_xerror(void *d, void *e) { (void)d; (void)e; xerr = 1; return 0; }

/* Opens our own X connection once; X errors (a handle that is no X window) are trapped while we
   run, then the toolkit's error handler is put back. Called with mx held. */
static void *xbegin(void **old) {
    if (!dpy) {
        void *h = dlopen("libX11.so.6", RTLD_NOW);
        if (!h) return 0;
#define L(p, n) *(void **)&p = dlsym(h, n)
        L(pOpen, "XOpenDisplay"); L(pRoot, "XDefaultRootWindow"); L(pQueryPointer, "XQueryPointer");
        L(pGeometry, "XGetGeometry"); L(pTranslate, "XTranslateCoordinates"); L(pQueryTree, "XQueryTree");
        L(pFetchName, "XFetchName"); L(pClassHint, "XGetClassHint"); L(pFree, "XFree");
        L(pRaise, "XRaiseWindow"); L(pFocus, "XSetInputFocus"); L(pSync, "XSync"); L(pErrorHandler, "XSetErrorHandler");
        if (!pOpen || !pErrorHandler || !(dpy = pOpen(0))) return 0;
        root = pRoot(dpy);
    }
    xerr = 0;
    *old = pErrorHandler((void *)on_xerror);
    return dpy;
}
static int xend(void *old) { pSync(dpy, 0); pErrorHandler(old); return !xerr; }

/* Per-window values: scroll positions (kind 0, index = bar) and window longs (kind 1). */
static struct { intptr_t hwnd; int kind, index, value; } slot[256];
static unsigned nslot;
static int *value_of(intptr_t hwnd, int kind, int index) {
    unsigned i, n = nslot < 256 ? nslot : 256;
    for (i = 0; i < n; i++)
        if (slot[i].hwnd == hwnd && slot[i].kind == kind && slot[i].index == index) return &slot[i].value;
    i = nslot++ % 256;
    slot[i].hwnd = hwnd; slot[i].kind = kind; slot[i].index = index; slot[i].value = 0;
    return &slot[i].value;
}
static int get_value(intptr_t hwnd, int kind, int index) {
    pthread_mutex_lock(&mx); int v = *value_of(hwnd, kind, index); pthread_mutex_unlock(&mx); return v;
}
static int set_value(intptr_t hwnd, int kind, int index, int v) {
    pthread_mutex_lock(&mx); int *p = value_of(hwnd, kind, index), old = *p; *p = v; pthread_mutex_unlock(&mx); return old;
}

/* No tablet, no digitizer, no touch points; other indexes are not asked by the program. */
API int GetSystemMetrics(int index) { (void)index; return 0; }

API int GetCursorPos(POINT *pt) {
    Window r, c; int wx, wy; unsigned m; void *old; int ok = 0;
    pthread_mutex_lock(&mx);
    if (xbegin(&old)) { ok = pQueryPointer(dpy, root, &r, &c, &pt->x, &pt->y, &wx, &wy, &m); if (!xend(old)) ok = 0; }
    pthread_mutex_unlock(&mx);
    return ok;
}

API int GetWindowRect(intptr_t hwnd, RECT *rc) {
    Window r, c; int x, y; unsigned w, h, b, d; void *old; int ok = 0;
    pthread_mutex_lock(&mx);
    if (xbegin(&old)) {
        ok = pGeometry(dpy, (Window)hwnd, &r, &x, &y, &w, &h, &b, &d) && pTranslate(dpy, (Window)hwnd, root, 0, 0, &x, &y, &c);
        if (!xend(old)) ok = 0;
        if (ok) { rc->left = x; rc->top = y; rc->right = x + (int)w; rc->bottom = y + (int)h; }
    }
    pthread_mutex_unlock(&mx);
    return ok;
}

/* Raises the window's top-level X window and gives it the keyboard focus. */
API int SetForegroundWindow(intptr_t hwnd) {
    Window w = (Window)hwnd, r, parent, *kids; unsigned n; void *old; int ok = 0;
    pthread_mutex_lock(&mx);
    if (xbegin(&old)) {
        while (pQueryTree(dpy, w, &r, &parent, &kids, &n) && parent && parent != root) { if (kids) pFree(kids); w = parent; }
        if (!xerr) { pRaise(dpy, w); pFocus(dpy, w, 2, 0); }
        ok = xend(old);
    }
    pthread_mutex_unlock(&mx);
    return ok;
}

static Window find(Window w, const char *cls, const char *title, int depth) {
    Window r, p, *kids = 0, found = 0; unsigned n, i; char *name = 0; ClassHint ch = {0, 0};
    if (w != root) {
        int t = !title || (pFetchName(dpy, w, &name) && name && !strcmp(name, title));
        int c = !cls || (pClassHint(dpy, w, &ch) && ch.res_class && !strcmp(ch.res_class, cls));
        if (name) pFree(name);
        if (ch.res_name) pFree(ch.res_name);
        if (ch.res_class) pFree(ch.res_class);
        if (t && c) return w;
    }
    if (depth < 3 && pQueryTree(dpy, w, &r, &p, &kids, &n))
        for (i = 0; i < n && !found; i++) found = find(kids[i], cls, title, depth + 1);
    if (kids) pFree(kids);
    return found;
}

/* Matches the X window title (WM_NAME) and class (WM_CLASS); 0 when none matches. */
API int FindWindowA(const char *cls, const char *title) {
    void *old; Window w = 0;
    pthread_mutex_lock(&mx);
    if (xbegin(&old)) { w = find(root, cls, title, 0); if (!xend(old)) w = 0; }
    pthread_mutex_unlock(&mx);
    return (int)w;
}

/* Windows of the toolkit take no messages from here: nothing is posted or sent. */
API int PostMessageA(intptr_t hwnd, int msg, intptr_t wp, intptr_t lp) { (void)hwnd; (void)msg; (void)wp; (void)lp; return 0; }
API intptr_t SendMessageA(intptr_t hwnd, int msg, intptr_t wp, intptr_t lp) { (void)hwnd; (void)msg; (void)wp; (void)lp; return 0; }

/* No WM_HOTKEY can reach the program, so registration fails as for a key already taken. */
API int RegisterHotKey(intptr_t hwnd, int id, int mods, int vk) { (void)hwnd; (void)id; (void)mods; (void)vk; return 0; }
API int UnregisterHotKey(intptr_t hwnd, int id) { (void)hwnd; (void)id; return 0; }

/* Scroll bars without a range: positions below 0 are taken as 0. Returns the previous position. */
API int GetScrollPos(intptr_t hwnd, int bar) { return get_value(hwnd, 0, bar); }
API int SetScrollPos(intptr_t hwnd, int bar, int pos, int redraw) { (void)redraw; return set_value(hwnd, 0, bar, pos < 0 ? 0 : pos); }

API int GetWindowLongA(intptr_t hwnd, int index) { return get_value(hwnd, 1, index); }
API int SetWindowLongA(intptr_t hwnd, int index, int v) { return set_value(hwnd, 1, index, v); }

/* Only "keep place and size" (SWP_NOMOVE|SWP_NOSIZE) succeeds: moving is the toolkit's job. */
API int SetWindowPos(intptr_t hwnd, intptr_t after, int x, int y, int cx, int cy, int flags) {
    (void)hwnd; (void)after; (void)x; (void)y; (void)cx; (void)cy; return (flags & 3) == 3;
}

/* No digitizer: there are no touch or gesture handles to read or close. */
API int GetTouchInputInfo(intptr_t h, int n, void *inputs, int size) { (void)h; (void)n; (void)inputs; (void)size; return 0; }
API int CloseTouchInputHandle(intptr_t h) { (void)h; return 0; }
API int GetGestureInfo(intptr_t h, void *info) { (void)h; (void)info; return 0; }
API int CloseGestureInfoHandle(intptr_t h) { (void)h; return 0; }
API int SetGestureConfig(intptr_t hwnd, int reserved, int n, void *cfg, int size) { (void)hwnd; (void)reserved; (void)n; (void)cfg; (void)size; return 1; }

/* No IME window. */
API int ImmGetDefaultIMEWnd(int hwnd) { (void)hwnd; return 0; }

/* "open" (or no verb) hands the file or URL to xdg-open without waiting for it: 42 when it
   started, SE_ERR_NOASSOC (31) when it could not or for another verb, 2 for no file. */
API int ShellExecuteA(int hwnd, const char *op, const char *file, const char *params, const char *dir, int show) {
    (void)hwnd; (void)params; (void)show;
    if (!file || !*file) return 2;
    if (op && *op && strcasecmp(op, "open")) return 31;
    int fd[2], e = 0; pid_t pid;
    if (pipe2(fd, O_CLOEXEC)) return 31;
    if ((pid = fork()) == 0) {
        if (fork() == 0) {
            char *argv[] = {"xdg-open", (char *)file, 0};
            if (dir && *dir && chdir(dir)) {}
            setsid();
            execvp(argv[0], argv);
            e = errno; if (write(fd[1], &e, sizeof e)) {}
        }
        _exit(0);
    }
    close(fd[1]);
    if (pid > 0) waitpid(pid, 0, 0);
    ssize_t got = pid > 0 ? read(fd[0], &e, sizeof e) : 1;
    close(fd[0]);
    return got > 0 ? 31 : 42;
}
