/*
 * Stand-in for the Windows DLLs the program and NAudio call, for Mono on Linux (mapped by dllmaps
 * in src/App.config and src/NAudio.dll.config):
 * - winmm.dll: a sound device with two outputs, "Stand-in Output 1" and "Stand-in Output 2". Each
 *   open device plays its queued buffers at real-time pace on its own thread and hands them back
 *   (WOM_DONE) through NAudio's window callback or function callback. If the environment variable
 *   WINMM_STANDIN_DUMP names a folder, device N appends what it plays to deviceN.raw there: raw
 *   PCM in the format the device was opened with (no header), volume applied.
 * - user32.dll: RegisterHotKey/UnregisterHotKey as key grabs on the X display; a press posts
 *   WM_HOTKEY to the registering window.
 * - UxTheme.dll: there is no Windows theme engine here. Shell32.dll: there is no Explorer to tell.
 * Messages reach a Mono window as X ClientMessages of the kind Mono's own PostMessage sends. Only
 * 32 bits of each field cross X (sign-extended), so a WAVEHDR travels as a copy placed below 2 GiB.
 */
#define _GNU_SOURCE
#include <X11/Xlib.h>
#include <X11/keysym.h>
#include <errno.h>
#include <fcntl.h>
#include <poll.h>
#include <pthread.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/mman.h>
#include <time.h>
#include <unistd.h>

typedef struct wavehdr {
    char *lpData;
    unsigned dwBufferLength, dwBytesRecorded;
    uintptr_t dwUser;
    unsigned dwFlags, dwLoops;
    struct wavehdr *lpNext; /* reserved for the driver: links the queue */
    uintptr_t reserved;
} WAVEHDR;

typedef struct { /* WAVEFORMATEX without cbSize */
    unsigned short wFormatTag, nChannels;
    unsigned nSamplesPerSec, nAvgBytesPerSec;
    unsigned short nBlockAlign, wBitsPerSample;
} WAVEFORMAT;

enum { WHDR_DONE = 1, WHDR_PREPARED = 2, WHDR_INQUEUE = 0x10 };
enum { MMSYSERR_BADDEVICEID = 2, MMSYSERR_INVALHANDLE = 5, WAVERR_BADFORMAT = 32, WAVERR_STILLPLAYING = 33 };
enum { CALLBACK_TYPEMASK = 0x70000, CALLBACK_WINDOW = 0x10000, CALLBACK_FUNCTION = 0x30000 };
enum { WOM_DONE = 0x3BD, WM_HOTKEY = 0x312, NDEVS = 2, NSLOTS = 64, NCOPIES = 4096 };

typedef void (*waveoutproc)(uintptr_t hwo, unsigned msg, uintptr_t instance, uintptr_t p1, uintptr_t p2);

struct dev {
    int used, closing, paused, id, dump;
    uintptr_t handle, callback, instance;
    unsigned flags, played, pos;
    WAVEFORMAT fmt;
    WAVEHDR *head, *tail;
    WAVEHDR *reset; /* copies of the buffers a reset took back, each with its original in reserved */
    struct timespec resetdue; /* when they are posted */
    pthread_cond_t cond;
};

static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;  /* devices */
static pthread_mutex_t xlock = PTHREAD_MUTEX_INITIALIZER; /* X connection, hotkeys, header copies */
static struct dev devs[NSLOTS];
/* Each output's volume. Like a Windows audio session's, it outlives the handle it was set
   through: every later open of that output plays at it. */
static unsigned vols[NDEVS] = { [0 ... NDEVS - 1] = 0xFFFFFFFF };
static uintptr_t opened;
static WAVEHDR *copies;
static unsigned ncopy;
static Display *xd;
static Atom postatom;
static int grabfailed;
static int (*monohandler)(Display *, XErrorEvent *);

/* ---- X: posting messages to Mono windows ---- */

/* Errors on our own connection (a window already gone, a key another client holds) are ours. */
static int onerror(Display *d, XErrorEvent *e)
{
    if (d != xd) return monohandler(d, e);
    if (e->error_code == BadAccess) grabfailed = 1;
    return 0;
}

/* Call with xlock held. */
static Display *display(void)
{
    if (!xd && (xd = XOpenDisplay(NULL))) {
        postatom = XInternAtom(xd, "_SWF_PostMessageAtom", False);
        monohandler = XSetErrorHandler(onerror);
    }
    return xd;
}

/* Call with xlock held. */
static void sendpost(unsigned long hwnd, long msg, long wparam, long lparam)
{
    XEvent e = { 0 };
    e.xclient.type = ClientMessage;
    e.xclient.window = hwnd;
    e.xclient.message_type = postatom;
    e.xclient.format = 32;
    e.xclient.data.l[0] = hwnd;
    e.xclient.data.l[1] = msg;
    e.xclient.data.l[2] = wparam;
    e.xclient.data.l[3] = lparam;
    XSendEvent(xd, hwnd, False, NoEventMask, &e);
    XSync(xd, False);
}

/* A copy of a finished header that the receiver can still read after the original is freed, at
   an address that fits in 31 bits. The ring is far larger than the messages ever in flight. */
static WAVEHDR *copyheader(WAVEHDR *h)
{
    pthread_mutex_lock(&xlock);
    for (uintptr_t at = 0x10000000; !copies && at < 0x80000000; at += 0x10000000) {
        void *p = mmap((void *)at, NCOPIES * sizeof(WAVEHDR), PROT_READ | PROT_WRITE, MAP_PRIVATE | MAP_ANONYMOUS, -1, 0);
        if (p == MAP_FAILED) continue;
        if ((uintptr_t)p + NCOPIES * sizeof(WAVEHDR) <= 0x80000000) copies = p;
        else munmap(p, NCOPIES * sizeof(WAVEHDR));
    }
    WAVEHDR *c = &copies[ncopy++ % NCOPIES];
    *c = *h;
    pthread_mutex_unlock(&xlock);
    return c;
}

/* Hands a finished header back to NAudio. Call without lock: NAudio writes the next buffer from
   inside its callback. */
static void done(struct dev *d, WAVEHDR *h)
{
    WAVEHDR *c = copyheader(h);
    if ((d->flags & CALLBACK_TYPEMASK) == CALLBACK_FUNCTION) {
        ((waveoutproc)d->callback)(d->handle, WOM_DONE, d->instance, (uintptr_t)c, 0);
    } else if ((d->flags & CALLBACK_TYPEMASK) == CALLBACK_WINDOW) {
        pthread_mutex_lock(&xlock);
        if (display()) sendpost(d->callback, WOM_DONE, d->handle, (long)(uintptr_t)c);
        pthread_mutex_unlock(&xlock);
    }
}

/* ---- winmm: the sound device ---- */

static struct dev *find(uintptr_t h)
{
    struct dev *d = &devs[h % NSLOTS];
    return d->used && !d->closing && d->handle == h ? d : NULL;
}

/* Appends one played piece to the dump, each sample scaled by its channel's volume (low word
   left, high word right). */
static void dump(struct dev *d, const unsigned char *p, unsigned n)
{
    unsigned char *b = malloc(n);
    int size = d->fmt.wBitsPerSample / 8, ch = d->fmt.nChannels;
    memcpy(b, p, n);
    for (unsigned i = 0, s = 0; size && i + size <= n; i += size, s++) {
        double g = (s % ch == 1 ? vols[d->id] >> 16 : vols[d->id] & 0xFFFF) / 65535.0;
        unsigned char *q = b + i;
        if (d->fmt.wFormatTag == 3 && size == 4) { /* IEEE float */
            float f;
            memcpy(&f, q, 4);
            f *= g;
            memcpy(q, &f, 4);
        } else if (size == 1) { /* 8-bit PCM is unsigned */
            q[0] = (unsigned char)((q[0] - 128) * g + 128);
        } else {
            int64_t v = 0;
            for (int k = 0; k < size; k++) v |= (int64_t)q[k] << (8 * k);
            v = (int64_t)(((int64_t)((uint64_t)v << (64 - 8 * size)) >> (64 - 8 * size)) * g); /* sign-extend, scale */
            for (int k = 0; k < size; k++) q[k] = (unsigned char)(v >> (8 * k));
        }
    }
    if (write(d->dump, b, n) < 0) perror("winstandin: dump");
    free(b);
}

static int before(const struct timespec *a, const struct timespec *b)
{
    return a->tv_sec < b->tv_sec || (a->tv_sec == b->tv_sec && a->tv_nsec < b->tv_nsec);
}

/* The device's playback thread: plays the head buffer in pieces of about 10 ms, one piece per
   10 ms of wall time, and hands each finished buffer back. It frees its slot when closed. */
static void *play(void *arg)
{
    struct dev *d = arg;
    unsigned piece = d->fmt.nAvgBytesPerSec / 100 / d->fmt.nBlockAlign * d->fmt.nBlockAlign;
    struct timespec due, now;
    if (!piece) piece = d->fmt.nBlockAlign;
    clock_gettime(CLOCK_MONOTONIC, &due);
    pthread_mutex_lock(&lock);
    while (!d->closing) {
        WAVEHDR *h = d->head, *r = d->reset;
        clock_gettime(CLOCK_MONOTONIC, &now);
        if (r && !before(&now, &d->resetdue)) { /* see waveOutReset */
            d->reset = NULL;
            pthread_mutex_unlock(&lock);
            for (; r; r = r->lpNext) done(d, r);
            pthread_mutex_lock(&lock);
            continue;
        }
        if (!h || d->paused) {
            if (r) pthread_cond_timedwait(&d->cond, &lock, &d->resetdue);
            else pthread_cond_wait(&d->cond, &lock);
            clock_gettime(CLOCK_MONOTONIC, &due);
            continue;
        }
        if (before(&now, &due)) {
            /* Pause, reset, write and close wake it early; then it looks again. */
            pthread_cond_timedwait(&d->cond, &lock, r && before(&d->resetdue, &due) ? &d->resetdue : &due);
            continue;
        }
        if (d->played == h->dwBufferLength) { /* its last piece has had its time */
            d->head = h->lpNext;
            if (!d->head) d->tail = NULL;
            d->played = 0;
            h->dwFlags = (h->dwFlags & ~WHDR_INQUEUE) | WHDR_DONE;
            pthread_mutex_unlock(&lock);
            done(d, h);
            pthread_mutex_lock(&lock);
            continue;
        }
        unsigned n = h->dwBufferLength - d->played < piece ? h->dwBufferLength - d->played : piece;
        if (d->dump >= 0) dump(d, (unsigned char *)h->lpData + d->played, n);
        d->played += n;
        d->pos += n;
        long long ns = due.tv_nsec + (long long)n * 1000000000 / d->fmt.nAvgBytesPerSec;
        due.tv_sec += ns / 1000000000;
        due.tv_nsec = ns % 1000000000;
    }
    if (d->dump >= 0) close(d->dump);
    pthread_cond_destroy(&d->cond);
    d->used = 0;
    pthread_mutex_unlock(&lock);
    return NULL;
}

unsigned waveOutGetNumDevs(void)
{
    return NDEVS;
}

/* Fills WAVEOUTCAPS (ANSI under Mono: szPname is 32 bytes at offset 8). */
unsigned waveOutGetDevCaps(uintptr_t id, unsigned char *caps, unsigned size)
{
    int n = (int)id == -1 ? 0 : (int)id; /* -1 is the wave mapper, which stands for device 0 */
    unsigned short channels = 2;
    unsigned formats = 0xFFFFF, support = 0x4 | 0x8 | 0x20; /* VOLUME, LRVOLUME, SAMPLEACCURATE */
    if (n < 0 || n >= NDEVS) return MMSYSERR_BADDEVICEID;
    memset(caps, 0, size);
    snprintf((char *)caps + 8, 32, "Stand-in Output %d", n + 1);
    memcpy(caps + 40, &formats, 4);
    memcpy(caps + 44, &channels, 2);
    memcpy(caps + 48, &support, 4);
    return 0;
}

unsigned waveOutOpen(uintptr_t *phwo, uintptr_t id, const WAVEFORMAT *fmt, uintptr_t callback, uintptr_t instance, unsigned flags)
{
    int n = (int)id == -1 ? 0 : (int)id;
    struct dev *d = NULL;
    pthread_t t;
    if (n < 0 || n >= NDEVS) return MMSYSERR_BADDEVICEID;
    if (!fmt->nAvgBytesPerSec || !fmt->nBlockAlign) return WAVERR_BADFORMAT;
    pthread_mutex_lock(&lock);
    for (int i = 0; i < NSLOTS && !d; i++)
        if (!devs[i].used) d = &devs[i];
    if (!d) {
        pthread_mutex_unlock(&lock);
        return 4; /* MMSYSERR_ALLOCATED */
    }
    memset(d, 0, sizeof *d);
    d->used = 1;
    d->id = n;
    d->handle = ++opened * NSLOTS + (d - devs);
    d->callback = callback;
    d->instance = instance;
    d->flags = flags;
    d->fmt = *fmt;
    d->dump = -1;
    const char *folder = getenv("WINMM_STANDIN_DUMP");
    if (folder) {
        char path[4096];
        snprintf(path, sizeof path, "%s/device%d.raw", folder, n);
        d->dump = open(path, O_WRONLY | O_CREAT | O_APPEND, 0644);
    }
    /* The playback thread's timed waits count on the monotonic clock, as its due times do. */
    pthread_condattr_t ca;
    pthread_condattr_init(&ca);
    pthread_condattr_setclock(&ca, CLOCK_MONOTONIC);
    pthread_cond_init(&d->cond, &ca);
    pthread_create(&t, NULL, play, d);
    pthread_detach(t);
    *phwo = d->handle;
    pthread_mutex_unlock(&lock);
    return 0;
}

unsigned waveOutPrepareHeader(uintptr_t hwo, WAVEHDR *h, unsigned size)
{
    h->dwFlags |= WHDR_PREPARED;
    return 0;
}

/* A header still queued leaves the queue: NAudio frees its buffers before unpreparing them. */
unsigned waveOutUnprepareHeader(uintptr_t hwo, WAVEHDR *h, unsigned size)
{
    pthread_mutex_lock(&lock);
    struct dev *d = find(hwo);
    if (d) {
        WAVEHDR *prev = NULL;
        for (WAVEHDR *q = d->head; q; prev = q, q = q->lpNext) {
            if (q != h) continue;
            if (prev) prev->lpNext = q->lpNext;
            else d->head = q->lpNext, d->played = 0;
            if (d->tail == q) d->tail = prev;
            break;
        }
        for (WAVEHDR **c = &d->reset; *c;) /* and is no longer posted as taken back by a reset */
            if ((*c)->reserved == (uintptr_t)h) *c = (*c)->lpNext;
            else c = &(*c)->lpNext;
        h->dwFlags &= ~(WHDR_PREPARED | WHDR_INQUEUE);
    }
    pthread_mutex_unlock(&lock);
    return d ? 0 : MMSYSERR_INVALHANDLE;
}

unsigned waveOutWrite(uintptr_t hwo, WAVEHDR *h, unsigned size)
{
    unsigned r = 0;
    pthread_mutex_lock(&lock);
    struct dev *d = find(hwo);
    if (!d) r = MMSYSERR_INVALHANDLE;
    else if (h->dwFlags & WHDR_INQUEUE) r = WAVERR_STILLPLAYING;
    else {
        h->dwFlags = (h->dwFlags & ~WHDR_DONE) | WHDR_INQUEUE;
        h->lpNext = NULL;
        if (d->tail) d->tail->lpNext = h;
        else d->head = h;
        d->tail = h;
        pthread_cond_signal(&d->cond);
    }
    pthread_mutex_unlock(&lock);
    return r;
}

static unsigned setpaused(uintptr_t hwo, int paused)
{
    pthread_mutex_lock(&lock);
    struct dev *d = find(hwo);
    if (d) {
        d->paused = paused;
        pthread_cond_signal(&d->cond);
    }
    pthread_mutex_unlock(&lock);
    return d ? 0 : MMSYSERR_INVALHANDLE;
}

unsigned waveOutPause(uintptr_t hwo)
{
    return setpaused(hwo, 1);
}

unsigned waveOutRestart(uintptr_t hwo)
{
    return setpaused(hwo, 0);
}

/* Stops, hands every queued buffer back as done and sets the position to 0. NAudio's Stop relies
   on getting all of them back; its Play after Stop does not restart, so a pause ends here too.
   A function callback hears of them at once. A window hears of them from the playback thread
   100 ms later, unless they were unprepared or the device closed by then: NAudio's Dispose resets,
   frees the buffers and closes at once, and under Mono its window may outlive that (in a modal
   loop) and would still handle the messages, with the buffers' handles freed. */
unsigned waveOutReset(uintptr_t hwo)
{
    pthread_mutex_lock(&lock);
    struct dev *d = find(hwo);
    WAVEHDR *h = d ? d->head : NULL;
    if (d) {
        d->head = d->tail = NULL;
        d->played = d->pos = 0;
        d->paused = 0;
        for (WAVEHDR *q = h; q; q = q->lpNext) q->dwFlags = (q->dwFlags & ~WHDR_INQUEUE) | WHDR_DONE;
        if ((d->flags & CALLBACK_TYPEMASK) == CALLBACK_WINDOW) {
            WAVEHDR **end = &d->reset;
            while (*end) end = &(*end)->lpNext;
            for (; h; h = h->lpNext, end = &(*end)->lpNext) (*end = copyheader(h))->reserved = (uintptr_t)h;
            clock_gettime(CLOCK_MONOTONIC, &d->resetdue);
            d->resetdue.tv_sec += d->resetdue.tv_nsec >= 900000000;
            d->resetdue.tv_nsec = (d->resetdue.tv_nsec + 100000000) % 1000000000;
        }
        pthread_cond_signal(&d->cond);
    }
    pthread_mutex_unlock(&lock);
    while (h) {
        WAVEHDR *next = h->lpNext;
        done(d, h);
        h = next;
    }
    return d ? 0 : MMSYSERR_INVALHANDLE;
}

unsigned waveOutClose(uintptr_t hwo)
{
    unsigned r = 0;
    pthread_mutex_lock(&lock);
    struct dev *d = find(hwo);
    if (!d) r = MMSYSERR_INVALHANDLE;
    else if (d->head) r = WAVERR_STILLPLAYING;
    else {
        d->closing = 1;
        pthread_cond_signal(&d->cond);
    }
    pthread_mutex_unlock(&lock);
    return r;
}

/* Answers in bytes (TIME_BYTES), whatever unit was asked for. */
unsigned waveOutGetPosition(uintptr_t hwo, unsigned *mmtime, unsigned size)
{
    pthread_mutex_lock(&lock);
    struct dev *d = find(hwo);
    if (d) {
        mmtime[0] = 4;
        mmtime[1] = d->pos;
    }
    pthread_mutex_unlock(&lock);
    return d ? 0 : MMSYSERR_INVALHANDLE;
}

unsigned waveOutSetVolume(uintptr_t hwo, unsigned volume)
{
    pthread_mutex_lock(&lock);
    struct dev *d = find(hwo);
    if (d) vols[d->id] = volume;
    pthread_mutex_unlock(&lock);
    return d ? 0 : MMSYSERR_INVALHANDLE;
}

unsigned waveOutGetVolume(uintptr_t hwo, unsigned *volume)
{
    pthread_mutex_lock(&lock);
    struct dev *d = find(hwo);
    if (d) *volume = vols[d->id];
    pthread_mutex_unlock(&lock);
    return d ? 0 : MMSYSERR_INVALHANDLE;
}

/* ---- user32: hotkeys as key grabs ---- */

static struct hotkey {
    unsigned long hwnd;
    int id;
    unsigned mods, vk, xmods;
    KeyCode code;
} hotkeys[64];
static int nhotkeys;
static pthread_t listener;
static const unsigned lockvariants[] = { 0, LockMask, Mod2Mask, LockMask | Mod2Mask }; /* CapsLock, NumLock */

/* Waits for grabbed key presses and posts WM_HOTKEY (lParam: modifiers, key in the high word). */
static void *listen(void *arg)
{
    for (;;) {
        pthread_mutex_lock(&xlock);
        while (XPending(xd)) {
            XEvent e;
            XNextEvent(xd, &e);
            if (e.type != KeyPress) continue;
            /* End the grab the press began, so the key and modifier releases reach the focused
               window as on Windows; else the program holds Ctrl down after a hotkey. */
            XUngrabKeyboard(xd, e.xkey.time);
            unsigned state = e.xkey.state & (ShiftMask | ControlMask | Mod1Mask | Mod4Mask);
            for (int i = 0; i < nhotkeys; i++)
                if (hotkeys[i].code == e.xkey.keycode && hotkeys[i].xmods == state)
                    sendpost(hotkeys[i].hwnd, WM_HOTKEY, hotkeys[i].id, hotkeys[i].mods | hotkeys[i].vk << 16);
        }
        pthread_mutex_unlock(&xlock);
        /* Other threads read the connection too (XSync), so events may already be queued:
           look again after a short while even if the socket stays quiet. */
        struct pollfd p = { ConnectionNumber(xd), POLLIN, 0 };
        poll(&p, 1, 100);
    }
    return NULL;
}

static void grab(struct hotkey *k, int on)
{
    for (int i = 0; i < 4; i++)
        if (on) XGrabKey(xd, k->code, k->xmods | lockvariants[i], DefaultRootWindow(xd), False, GrabModeAsync, GrabModeAsync);
        else XUngrabKey(xd, k->code, k->xmods | lockvariants[i], DefaultRootWindow(xd));
    XSync(xd, False);
}

/* Keys: Windows virtual-key codes A-Z and the arrow keys. Modifiers: MOD_ALT 1, MOD_CONTROL 2,
   MOD_SHIFT 4, MOD_WIN 8. FALSE when another client (or another hotkey here) holds the key. */
int RegisterHotKey(uintptr_t hwnd, int id, unsigned mods, unsigned vk)
{
    KeySym sym = vk >= 'A' && vk <= 'Z' ? XK_a + vk - 'A' : vk >= 0x25 && vk <= 0x28 ? XK_Left + vk - 0x25 : NoSymbol;
    struct hotkey k = { hwnd, id, mods & 0xF, vk, 0, 0 };
    int ok = 0;
    k.xmods = (mods & 1 ? Mod1Mask : 0) | (mods & 2 ? ControlMask : 0) | (mods & 4 ? ShiftMask : 0) | (mods & 8 ? Mod4Mask : 0);
    pthread_mutex_lock(&xlock);
    if (sym != NoSymbol && nhotkeys < 64 && display() && (k.code = XKeysymToKeycode(xd, sym))) {
        ok = 1;
        for (int i = 0; i < nhotkeys; i++)
            if (hotkeys[i].code == k.code && hotkeys[i].xmods == k.xmods) ok = 0;
    }
    if (ok) {
        grabfailed = 0;
        grab(&k, 1);
        if (grabfailed) grab(&k, 0), ok = 0;
    }
    if (ok) {
        hotkeys[nhotkeys++] = k;
        if (!listener) pthread_create(&listener, NULL, listen, NULL);
    }
    pthread_mutex_unlock(&xlock);
    return ok;
}

int UnregisterHotKey(uintptr_t hwnd, int id)
{
    int ok = 0;
    pthread_mutex_lock(&xlock);
    for (int i = 0; i < nhotkeys && !ok; i++) {
        if (hotkeys[i].hwnd != hwnd || hotkeys[i].id != id) continue;
        grab(&hotkeys[i], 0);
        hotkeys[i] = hotkeys[--nhotkeys];
        ok = 1;
    }
    pthread_mutex_unlock(&xlock);
    return ok;
}

/* ---- UxTheme and Shell32 ---- */

int IsThemeActive(void)
{
    return 0;
}

long SetWindowTheme(uintptr_t hwnd, const void *subappname, const void *subidlist)
{
    return 0;
}

void SHChangeNotify(long eventid, unsigned flags, const void *item1, const void *item2)
{
}
