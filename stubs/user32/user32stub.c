/* Stand-in for the Windows desktop calls of Vdesktop.exe (user32.dll), mapped in by the dllmap
 * of App.config and built by App.vbproj with gcc. It keeps a window table: the shell's desktop
 * (Progman) with SHELLDLL_DefView and the icon list (SysListView32), the taskbar (Shell_TrayWnd),
 * the WorkerW windows that message 0x052C to Progman creates (the layer behind the icons), and
 * the windows listed in the file named by USER32STUB_WINDOWS, re-read when its text changes:
 *   idle SECONDS                                   time since the last input
 *   CLASS LEFT TOP RIGHT BOTTOM VISIBLE(0|1) TITLE   one window, topmost first
 * Other handles (the program's own windows) get an entry that records what is set on them;
 * ShowWindow on one that is a window of the X display maps and raises it. */
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>
#include <pthread.h>
#include <X11/Xlib.h>

typedef struct {
    intptr_t h, parent;
    int present, visible, exstyle, alpha, layered, l, t, r, b;
    char cls[64], title[256];
} win_t;

enum { TRAY, ICONHOST, LAYER, PROGMAN, DEFVIEW, LISTVIEW, NSHELL, MAXW = 128 };
static win_t shell[NSHELL], files[MAXW], others[MAXW];
static int nfiles, nothers, ready;
static long idle_ms;
static pthread_mutex_t mu = PTHREAD_MUTEX_INITIALIZER;
static Display *dpy;
static int xerror;

static win_t *at(int i) {
    if (i < nfiles) return &files[i];
    if ((i -= nfiles) < NSHELL) return &shell[i];
    return i - NSHELL < nothers ? &others[i - NSHELL] : NULL;
}

static void put(int i, intptr_t parent, const char *cls, const char *title, int present, int l, int t, int r, int b) {
    win_t *w = &shell[i];
    w->h = 0x20000001 + i; w->parent = parent; w->present = present; w->visible = 1;
    w->l = l; w->t = t; w->r = r; w->b = b;
    snprintf(w->cls, sizeof w->cls, "%s", cls); snprintf(w->title, sizeof w->title, "%s", title);
}

static void load(void) {
    const char *path = getenv("USER32STUB_WINDOWS");
    if (!ready) {
        int sw = 1280, sh = 800;
        Display *d = XOpenDisplay(NULL);
        if (d) { sw = DisplayWidth(d, 0); sh = DisplayHeight(d, 0); XCloseDisplay(d); }
        put(TRAY, 0, "Shell_TrayWnd", "", 1, 0, sh - 40, sw, sh);
        put(ICONHOST, 0, "WorkerW", "", 0, 0, 0, sw, sh);
        put(LAYER, 0, "WorkerW", "", 0, 0, 0, sw, sh);
        put(PROGMAN, 0, "Progman", "Program Manager", 1, 0, 0, sw, sh);
        put(DEFVIEW, shell[PROGMAN].h, "SHELLDLL_DefView", "", 1, 0, 0, sw, sh);
        put(LISTVIEW, shell[DEFVIEW].h, "SysListView32", "FolderView", 1, 0, 0, sw, sh);
        ready = 1;
    }
    static char text[65536], last[65536];
    FILE *f = path ? fopen(path, "r") : NULL;
    size_t n = f ? fread(text, 1, sizeof text - 1, f) : 0;
    if (f) fclose(f);
    text[n] = 0;
    if (!strcmp(text, last)) return;
    memcpy(last, text, n + 1);
    nfiles = 0; idle_ms = 0;
    char *save;
    for (char *line = strtok_r(text, "\r\n", &save); line && nfiles < MAXW; line = strtok_r(NULL, "\r\n", &save)) {
        win_t *w = &files[nfiles];
        long idle;
        memset(w, 0, sizeof *w);
        if (sscanf(line, "idle %ld", &idle) == 1) idle_ms = idle * 1000;
        else if (line[0] != '#' && sscanf(line, "%63s %d %d %d %d %d %255[^\r\n]", w->cls, &w->l, &w->t, &w->r, &w->b, &w->visible, w->title) >= 6) {
            w->h = 0x20001000 + nfiles++; w->present = 1;
        }
    }
}

static win_t *find(intptr_t h) {
    win_t *w;
    for (int i = 0; (w = at(i)); i++) if (w->h == h && w->present) return w;
    return NULL;
}

/* the table entry of h, or a new entry recording what is set on a handle outside the table */
static win_t *entry(intptr_t h) {
    win_t *w = find(h);
    if (w || !h || nothers == MAXW) return w;
    w = &others[nothers++];
    memset(w, 0, sizeof *w);
    w->h = h; w->present = 1;
    return w;
}

static int is_other(win_t *w) { return w >= others && w < others + MAXW; }

static int on_xerror(Display *d, XErrorEvent *e) { (void)d; (void)e; xerror = 1; return 0; }

static void x_map_raise(intptr_t h) {
    if (!dpy && !(dpy = XOpenDisplay(NULL))) return;
    XErrorHandler old = XSetErrorHandler(on_xerror);
    Window w = (Window)h, root, parent, *kids;
    unsigned n;
    xerror = 0;
    while (XQueryTree(dpy, w, &root, &parent, &kids, &n) && !xerror) {
        if (kids) XFree(kids);
        XMapWindow(dpy, w);
        if (parent == root) { XMapRaised(dpy, w); break; }
        w = parent;
    }
    XSync(dpy, False);
    XSetErrorHandler(old);
}

static int match(win_t *w, const char *cls, const char *title) {
    return w->present && (!cls || !strcmp(cls, w->cls)) && (!title || !strcmp(title, w->title));
}

intptr_t FindWindowEx(intptr_t parent, intptr_t after, const char *cls, const char *title) {
    win_t *w;
    intptr_t found = 0;
    pthread_mutex_lock(&mu);
    load();
    int i = 0;
    if (after) while ((w = at(i++)) && w->h != after) ;
    for (; !found && (w = at(i)); i++)
        if (w->parent == parent && !(parent == 0 && is_other(w)) && match(w, cls, title)) found = w->h;
    pthread_mutex_unlock(&mu);
    return found;
}

intptr_t FindWindow(const char *cls, const char *title) { return FindWindowEx(0, 0, cls, title); }

int EnumWindows(int (*proc)(intptr_t, intptr_t), intptr_t param) {
    intptr_t top[MAXW + NSHELL];
    int n = 0;
    win_t *w;
    pthread_mutex_lock(&mu);
    load();
    for (int i = 0; (w = at(i)) && !is_other(w); i++) if (w->present && !w->parent) top[n++] = w->h;
    pthread_mutex_unlock(&mu);
    for (int i = 0; i < n; i++) if (!proc(top[i], param)) break;
    return 1;
}

/* message 0x052C to Progman: the icons move into a WorkerW with a second, empty WorkerW (the
 * layer) placed behind it, as the shell does */
intptr_t SendMessageTimeout(intptr_t h, unsigned msg, intptr_t wp, intptr_t lp, unsigned flags, unsigned timeout, intptr_t *result) {
    (void)wp; (void)lp; (void)flags; (void)timeout;
    pthread_mutex_lock(&mu);
    load();
    int ok = find(h) != NULL;
    if (h == shell[PROGMAN].h && msg == 0x052C) {
        shell[ICONHOST].present = shell[LAYER].present = 1;
        shell[DEFVIEW].parent = shell[ICONHOST].h;
    }
    pthread_mutex_unlock(&mu);
    if (result) *result = 0;
    return ok;
}

static int copy_text(intptr_t h, char *buf, int max, int cls) {
    int n = 0;
    pthread_mutex_lock(&mu);
    win_t *w = find(h);
    if (w && max > 0) {
        snprintf(buf, max, "%s", cls ? w->cls : w->title);
        n = strlen(buf);
    }
    pthread_mutex_unlock(&mu);
    return n;
}

int GetWindowText(intptr_t h, char *buf, int max) { return copy_text(h, buf, max, 0); }
int GetClassName(intptr_t h, char *buf, int max) { return copy_text(h, buf, max, 1); }

int GetWindowRect(intptr_t h, int32_t *rect) {
    pthread_mutex_lock(&mu);
    win_t *w = find(h);
    if (w) { rect[0] = w->l; rect[1] = w->t; rect[2] = w->r; rect[3] = w->b; }
    pthread_mutex_unlock(&mu);
    return w != NULL;
}

int IsWindowVisible(intptr_t h) {
    pthread_mutex_lock(&mu);
    win_t *w = find(h);
    while (w && w->visible && w->parent) w = find(w->parent);
    int v = w && w->visible;
    pthread_mutex_unlock(&mu);
    return v;
}

int ShowWindow(intptr_t h, int cmd) {
    pthread_mutex_lock(&mu);
    win_t *w = entry(h);
    int was = w && w->visible;
    if (w) w->visible = cmd != 0;
    if (w && is_other(w) && cmd != 0) x_map_raise(h);
    pthread_mutex_unlock(&mu);
    return was;
}

intptr_t SetParent(intptr_t child, intptr_t parent) {
    pthread_mutex_lock(&mu);
    win_t *w = entry(child);
    intptr_t old = w ? w->parent : 0;
    if (w) w->parent = parent;
    pthread_mutex_unlock(&mu);
    return old;
}

#define GWL_EXSTYLE (-20)
int GetWindowLong(intptr_t h, int index) {
    pthread_mutex_lock(&mu);
    win_t *w = find(h);
    int v = w && index == GWL_EXSTYLE ? w->exstyle : 0;
    pthread_mutex_unlock(&mu);
    return v;
}

int SetWindowLong(intptr_t h, int index, int value) {
    pthread_mutex_lock(&mu);
    win_t *w = index == GWL_EXSTYLE ? entry(h) : NULL;
    int old = w ? w->exstyle : 0;
    if (w) w->exstyle = value;
    pthread_mutex_unlock(&mu);
    return old;
}

#define WS_EX_LAYERED 0x80000
int SetLayeredWindowAttributes(intptr_t h, uint32_t key, uint8_t alpha, uint32_t flags) {
    (void)key;
    pthread_mutex_lock(&mu);
    win_t *w = find(h);
    int ok = w && (w->exstyle & WS_EX_LAYERED) && (flags & 2);
    if (ok) { w->alpha = alpha; w->layered = 1; }
    pthread_mutex_unlock(&mu);
    return ok;
}

int GetLayeredWindowAttributes(intptr_t h, uint32_t *key, uint8_t *alpha, uint32_t *flags) {
    pthread_mutex_lock(&mu);
    win_t *w = find(h);
    int ok = w && (w->exstyle & WS_EX_LAYERED) && w->layered;
    if (ok) { if (key) *key = 0; if (alpha) *alpha = w->alpha; if (flags) *flags = 2; }
    pthread_mutex_unlock(&mu);
    return ok;
}

/* LASTINPUTINFO { cbSize, dwTime }; dwTime on the clock of Mono's Environment.TickCount
 * (CLOCK_MONOTONIC_COARSE in ms), so the last input is never ahead of the program's tick count */
int GetLastInputInfo(uint32_t *info) {
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC_COARSE, &ts);
    pthread_mutex_lock(&mu);
    load();
    info[1] = (uint32_t)(ts.tv_sec * 1000 + ts.tv_nsec / 1000000 - idle_ms);
    pthread_mutex_unlock(&mu);
    return 1;
}
