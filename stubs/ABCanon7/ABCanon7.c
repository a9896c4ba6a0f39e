/*
 * STAND-IN for the camera library ABCanon7.dll, which drives Canon 350D/5D cameras over USB.
 * Neither the library nor a camera can be had here, so this plain replacement simulates the
 * cameras for the program and its tests. It is written from the callers in src/
 * (ABCanon7.NativeMethods.vb declares every export used), not from any published library.
 *
 * Cameras: ABCANON7_CAMERAS lists them, e.g. "350D,5D" (unset: one 350D; empty: none).
 * Build:   gcc -shared -fPIC -pthread -o libABCanon7.so ABCanon7.c
 * Events come from a thread of this library, and the callback is called without holding its lock.
 * The exports named ABCStub_* stand for what a camera does on its own (the dial turned, the
 * battery running low, the cable pulled, autofocus failing, busy); the program never calls them.
 */
#include <pthread.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>
#include <unistd.h>

#define EXPORT __attribute__((visibility("default")))

enum { OK = 0, E_BUSY = -2, E_TOO_SMALL = -3, E_HANDLE = -4, E_PARM = -5, E_NOT_FOUND = -7,
       E_PATH = -9, E_DENIED = -11, E_NOT_CONNECTED = -12 };
enum { EV_BATTERY = 1, EV_SETTINGS, EV_SHOT, EV_JPG_READY, EV_CR2_READY, EV_DOWNLOADING,
       EV_JPG_SAVED, EV_CR2_SAVED, EV_JPG_SAVE_FAILED, EV_CR2_SAVE_FAILED, EV_JPG_IMAGE,
       EV_CR2_IMAGE, EV_AF_FAILED, EV_DISCONNECTED, EV_JPG_DISCARDED, EV_CR2_DISCARDED, EV_BUSY,
       EV_DOWNLOAD_COMPLETED };
enum { S_DIAL, S_SHUTTER, S_APERTURE, S_ISO, S_EXPCOMP, S_METERING, S_AF, S_WB, S_QUALITY,
       S_FLASHCOMP, S_POWEROFF, S_DRIVE, S_AEB, S_COLORTEMP, NSETTINGS };
enum { TYPE_350D = 1, TYPE_5D = 2 };
#define BULB 0x04
#define DIAL_BULB 0x107
#define WB_K 9
#define SELF_TIMER 0x100
#define OPT_BULB_IN_LIST 1
#define OPT_PERMANENT_OVERRIDE 16
#define CF_FIRST 11206656
#define CF_COUNT 20
#define MAXCAMS 8

typedef struct { uint32_t Idx, Status, SerialNumber; char CameraName[32];
                 uint8_t VersionH, VersionM, VersionL, CameraType; } sCameraData;
typedef struct { uint32_t EventID, EventSize; void *EventPtr; } sEvent;
typedef int (*notify_cb)(intptr_t handle, sEvent *evt);

typedef struct {
    int type, unplugged, shooting, af_fail, fail_calls, fail_code, handled;
    uintptr_t conn;          /* handle of the open connection, 0 when none */
    notify_cb cb;
    uint32_t serial, options, counter, cf_total, cf_free, save_target, download_mode;
    int battery, digits, cf[CF_COUNT];
    char name[32], owner[32], save_name[1024], override_name[1024];
    uint32_t value[NSETTINGS];
} camera;

static pthread_mutex_t lk = PTHREAD_MUTEX_INITIALIZER;
static pthread_cond_t queue_cv = PTHREAD_COND_INITIALIZER;
static camera cams[MAXCAMS];
static int ncams = -1;
static uintptr_t next_conn = 0x1000;
static long mem_used;

/* ---- memory the library holds, for ABCDebugMemoryUsed ---- */
static void *xmalloc(size_t n) {
    size_t *p = malloc(n + sizeof(size_t));
    p[0] = n;
    __atomic_add_fetch(&mem_used, (long)n, __ATOMIC_SEQ_CST);
    return p + 1;
}
static void xfree(void *q) {
    if (!q) return;
    size_t *p = (size_t *)q - 1;
    __atomic_sub_fetch(&mem_used, (long)p[0], __ATOMIC_SEQ_CST);
    free(p);
}

/* ---- the cameras' lists: values from the enums in ABCanon7.ImgSettings.vb ---- */
static const uint32_t DIAL[] = {0, 0x101, 0x102, 0x103, 0x104, 0x105, 0x107, 0x800, 0x200, 0xA00,
                                0x900, 0x500, 0xF00};
static const uint32_t ISO[] = {0x48, 0x50, 0x58, 0x60, 0x68};
static const uint32_t EXPCOMP[] = {0xF0, 0xF3, 0xF5, 0xF8, 0xFB, 0xFD, 0, 3, 5, 8, 11, 13, 16};
static const uint32_t METERING[] = {1, 3, 4, 5};
static const uint32_t AF[] = {0, 1, 2};
static const uint32_t WB[] = {0, 1, 2, 3, 4, 5, 6, 8, 9};
static const uint32_t QUALITY[] = {0x10320, 0x10220, 0x1010320, 0x1010220, 0x2010320, 0x2010220,
                                   0x123420, 0x122420, 0x10123420, 0x10122420, 0x20123420,
                                   0x20122420, 0x20420};
static const uint32_t QUALITY_KB[] = {3600, 1800, 2100, 1100, 1500, 700, 12100, 10300, 10600, 9600,
                                      10000, 9200, 8500};
static const uint32_t POWEROFF[] = {0, 1, 2, 4, 8, 15};
static const uint32_t DRIVE[] = {0, 1, SELF_TIMER};
static const uint32_t AEB[] = {0, 3, 5, 8, 11, 13, 16};
static const char *SHUTTER_TEXT[] = {
    "30\"", "25\"", "20\"", "15\"", "13\"", "10\"", "8\"", "6\"", "5\"", "4\"", "3.2\"", "2.5\"",
    "2\"", "1.6\"", "1.3\"", "1\"", "0.8", "0.6", "0.5", "0.4", "0.3", "1/4", "1/5", "1/6", "1/8",
    "1/10", "1/13", "1/15", "1/20", "1/25", "1/30", "1/40", "1/50", "1/60", "1/80", "1/100",
    "1/125", "1/160", "1/200", "1/250", "1/320", "1/400", "1/500", "1/640", "1/800", "1/1000",
    "1/1250", "1/1600", "1/2000", "1/2500", "1/3200", "1/4000", "1/5000", "1/6400", "1/8000",
    "1/10000", "1/12800", "1/16000"};
static const int APERTURE_X10[] = {10, 11, 12, 14, 16, 18, 20, 22, 25, 28, 32, 35, 40, 45, 50, 56,
                                   63, 71, 80, 90, 100, 110, 130, 140, 160, 180, 200, 220, 250,
                                   290, 320, 360, 400, 450, 510, 570, 640, 720, 810, 910};
#define COUNT(a) (int)(sizeof(a) / sizeof((a)[0]))

/* Third-stop scales step 3, 2, 3 from a base, 8 units a stop: the position of v on the scale. */
static int third_stop_index(uint32_t v, uint32_t base, int count) {
    if (v < base) return -1;
    int off = (v - base) % 8, i = 3 * ((v - base) / 8) + (off == 3 ? 1 : off == 5 ? 2 : 0);
    return (off == 0 || off == 3 || off == 5) && i < count ? i : -1;
}

/* Appends the third-stop scale from first to last (steps 3, 2, 3) to out[n...]; returns the new n. */
static int third_stops(uint32_t *out, int n, uint32_t first, uint32_t last) {
    for (uint32_t v = first; v <= last; v++)
        if (third_stop_index(v, first, 999) >= 0) out[n++] = v;
    return n;
}

/* Fills out (up to 80 entries) with the camera's list for setting s; returns the count. */
static int get_list(const camera *c, int s, uint32_t *out) {
    const uint32_t *src = NULL;
    int n = 0;
    switch (s) {
    case S_DIAL: src = DIAL; n = COUNT(DIAL); break;
    case S_SHUTTER:
        if (c->options & OPT_BULB_IN_LIST) out[n++] = BULB;
        return third_stops(out, n, 0x10, c->type == TYPE_5D ? 0xA0 : 0x98); /* to 1/8000, 1/4000 */
    case S_APERTURE:
        return third_stops(out, n, 0x20, 0x50); /* a lens from f/2.8 to f/22 */
    case S_ISO: src = ISO; n = COUNT(ISO); break;
    case S_EXPCOMP: case S_FLASHCOMP: src = EXPCOMP; n = COUNT(EXPCOMP); break;
    case S_METERING: src = METERING; n = COUNT(METERING); break;
    case S_AF: src = AF; n = COUNT(AF); break;
    case S_WB: src = WB; n = COUNT(WB); break;
    case S_QUALITY: src = QUALITY; n = COUNT(QUALITY); break;
    case S_POWEROFF: src = POWEROFF; n = COUNT(POWEROFF); break;
    case S_DRIVE: src = DRIVE; n = COUNT(DRIVE); break;
    case S_AEB: src = AEB; n = COUNT(AEB); break;
    case S_COLORTEMP:
        for (uint32_t k = 2800; k <= 10000; k += 100) out[n++] = k;
        return n;
    }
    memcpy(out, src, n * sizeof(uint32_t));
    return n;
}

static int find(const uint32_t *list, int n, uint32_t v) {
    for (int i = 0; i < n; i++)
        if (list[i] == v) return i;
    return -1;
}

/* The mode dial is read-only; the basic zone (AUTO and the scene modes) leaves only quality and
   drive mode writable; colour temperature is writable only with white balance K. */
static int writable(const camera *c, int s) {
    if (s == S_DIAL) return 0;
    uint32_t d = c->value[S_DIAL];
    if ((d == 0 || (d & 0xFF) == 0) && s != S_QUALITY && s != S_DRIVE) return 0;
    if (s == S_COLORTEMP) return c->value[S_WB] == WB_K;
    return 1;
}

static uint32_t image_kb(const camera *c) {
    int i = find(QUALITY, COUNT(QUALITY), c->value[S_QUALITY]);
    return QUALITY_KB[i < 0 ? 0 : i];
}

static void init_cameras(const char *names) {
    char list[256];
    snprintf(list, sizeof list, "%s", names ? names : "350D");
    memset(cams, 0, sizeof cams);
    ncams = 0;
    for (char *save, *tok = strtok_r(list, ", ", &save); tok && ncams < MAXCAMS;
         tok = strtok_r(NULL, ", ", &save)) {
        camera *c = &cams[ncams];
        if (!strcmp(tok, "350D")) c->type = TYPE_350D;
        else if (!strcmp(tok, "5D")) c->type = TYPE_5D;
        else continue;
        c->serial = (c->type == TYPE_5D ? 50000000u : 35000000u) + ncams + 1;
        snprintf(c->name, sizeof c->name, "Canon EOS %s", tok);
        snprintf(c->owner, sizeof c->owner, "Owner %d", ncams + 1);
        uint32_t v[NSETTINGS] = {0x104, 0x78, 0x30, 0x48, 0, 3, 0, 0, 0x10320, 0, 1, 0, 0, 5200};
        memcpy(c->value, v, sizeof v);
        c->battery = 6;
        c->counter = 1;
        c->cf_total = c->cf_free = 1000000;
        c->save_target = 2;
        c->download_mode = 1;
        c->digits = 4;
        ncams++;
    }
}

/* Under the lock: the camera of a handle, or NULL with *err set. */
static camera *lookup(intptr_t h, int *err) {
    if (ncams < 0) init_cameras(getenv("ABCANON7_CAMERAS"));
    for (int i = 0; i < ncams; i++)
        if (h && cams[i].conn == (uintptr_t)h) {
            if (cams[i].unplugged) { *err = E_NOT_CONNECTED; return NULL; }
            return &cams[i];
        }
    *err = E_HANDLE;
    return NULL;
}
#define ENTER(h) int err; pthread_mutex_lock(&lk); camera *c = lookup(h, &err); \
    if (!c) { pthread_mutex_unlock(&lk); return err; }
#define LEAVE(r) do { pthread_mutex_unlock(&lk); return (r); } while (0)

/* The code a call answers while the camera fails (BUSY, for one), else 0; the end of busy is
   reported. */
static void post(camera *c, int kind, uint32_t id, uint32_t size);
static int failing(camera *c) {
    int code = c->fail_code;
    if (!c->fail_calls) return 0;
    if (c->fail_calls > 0 && --c->fail_calls == 0 && code == E_BUSY) post(c, 0, EV_BUSY, 0);
    return code;
}

/* ---- events: a queue worked by one thread of the library ---- */
typedef struct job { struct job *next; int cam, kind; uintptr_t conn; uint32_t id, size; } job;
static job *queue_head, *queue_tail;
static void *worker(void *);

static int worker_running;

/* Under the lock: queues an event (kind 0) or a shot (kind 1), starting the worker if none runs. */
static void post(camera *c, int kind, uint32_t id, uint32_t size) {
    if (!worker_running) {
        pthread_t t;
        pthread_create(&t, NULL, worker, NULL);
        pthread_detach(t);
        worker_running = 1;
    }
    job *j = xmalloc(sizeof *j);
    *j = (job){NULL, (int)(c - cams), kind, c->conn, id, size};
    if (queue_tail) queue_tail->next = j; else queue_head = j;
    queue_tail = j;
    pthread_cond_signal(&queue_cv);
}

/* Calls the callback of the connection, if it is still open, without holding the lock. */
static void emit(int cam, uintptr_t conn, uint32_t id, uint32_t size, void *ptr) {
    pthread_mutex_lock(&lk);
    notify_cb cb = cams[cam].conn == conn ? cams[cam].cb : NULL;
    pthread_mutex_unlock(&lk);
    sEvent e = {id, size, ptr};
    if (!cb) return;
    int handled = cb((intptr_t)conn, &e);
    pthread_mutex_lock(&lk);
    cams[cam].handled = handled;
    pthread_mutex_unlock(&lk);
}

static const unsigned char BLANK_JPG[] = { /* an 8x8 grey baseline JPEG */
    0xFF, 0xD8, 0xFF, 0xDB, 0x00, 0x43, 0x00, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1,
    1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1,
    1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 0xFF, 0xC0, 0x00, 0x0B, 0x08, 0x00, 0x08, 0x00, 0x08, 0x01,
    0x01, 0x11, 0x00, 0xFF, 0xC4, 0x00, 0x14, 0x00, 0x01, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0,
    0, 0, 0xFF, 0xC4, 0x00, 0x14, 0x10, 0x01, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0xFF,
    0xDA, 0x00, 0x08, 0x01, 0x01, 0x00, 0x00, 0x3F, 0x00, 0x3F, 0xFF, 0xD9};
static const unsigned char BLANK_CR2[] = {'I', 'I', 42, 0, 8, 0, 0, 0, 0, 0, 0, 0, 0, 0};

static uint16_t *to_utf16(const char *s) {
    size_t n = strlen(s);
    uint16_t *w = xmalloc((n + 1) * 2), *o = w;
    for (const unsigned char *p = (const unsigned char *)s; *p;) {
        if (*p < 0x80) *o++ = *p++;
        else if ((*p & 0xE0) == 0xC0 && p[1]) { *o++ = (uint16_t)(((*p & 0x1F) << 6) | (p[1] & 0x3F)); p += 2; }
        else if ((*p & 0xF0) == 0xE0 && p[1] && p[2]) {
            *o++ = (uint16_t)(((*p & 0x0F) << 12) | ((p[1] & 0x3F) << 6) | (p[2] & 0x3F)); p += 3;
        } else p++;
    }
    *o = 0;
    return w;
}

/* UTF-16 from the program to UTF-8, with its '\' separators turned into '/'. */
static void from_utf16(const uint16_t *w, char *out, size_t size) {
    size_t n = 0;
    for (; w && *w && n + 4 < size; w++) {
        uint16_t u = *w == '\\' ? '/' : *w;
        if (u < 0x80) out[n++] = (char)u;
        else if (u < 0x800) { out[n++] = (char)(0xC0 | u >> 6); out[n++] = (char)(0x80 | (u & 0x3F)); }
        else { out[n++] = (char)(0xE0 | u >> 12); out[n++] = (char)(0x80 | ((u >> 6) & 0x3F));
               out[n++] = (char)(0x80 | (u & 0x3F)); }
    }
    out[n] = 0;
}

/* Writes a blank image file; 0 on success. */
static int write_file(const char *path, const unsigned char *data, size_t n) {
    FILE *f = fopen(path, "wb");
    if (!f) return -1;
    int ok = fwrite(data, 1, n, f) == n;
    return (fclose(f) == 0 && ok) ? 0 : -1;
}

/* One shot, from the shutter to the end of the download, as the worker thread sends it. */
static void shoot(int cam, uintptr_t conn) {
    camera *c = &cams[cam];
    char base[1100], path[1110];
    emit(cam, conn, EV_BUSY, 1, NULL);
    pthread_mutex_lock(&lk);
    int af_fail = c->af_fail;
    uint32_t q = c->value[S_QUALITY], target = c->save_target, mode = c->download_mode;
    uint32_t kb = image_kb(c);
    c->af_fail = 0;
    if (c->override_name[0]) {
        snprintf(base, sizeof base, "%s", c->override_name);
        if (!(c->options & OPT_PERMANENT_OVERRIDE)) c->override_name[0] = 0;
    } else {
        snprintf(base, sizeof base, "%s%0*u", c->save_name, c->digits, c->counter);
    }
    if (!af_fail) {
        c->counter++;
        if (target & 8) c->cf_free = c->cf_free > kb ? c->cf_free - kb : 0;
    }
    pthread_mutex_unlock(&lk);

    if (af_fail) {
        emit(cam, conn, EV_AF_FAILED, 0, NULL);
    } else {
        /* The RAW qualities carry 0x400; all but plain RAW also give a JPEG. */
        int raw = (q & 0x400) != 0, jpg = q != 0x20420;
        emit(cam, conn, EV_SHOT, 0, NULL);
        for (int k = 0; k < 2; k++)
            if (k ? jpg : raw) emit(cam, conn, k ? EV_JPG_READY : EV_CR2_READY, 0, NULL);
        for (int k = 0; k < 2 && (target & 2); k++) {
            if (!(k ? jpg : raw)) continue;
            const unsigned char *data = k ? BLANK_JPG : BLANK_CR2;
            size_t n = k ? sizeof BLANK_JPG : sizeof BLANK_CR2;
            if (mode == 0) {
                emit(cam, conn, k ? EV_JPG_DISCARDED : EV_CR2_DISCARDED, 0, NULL);
                continue;
            }
            for (uint32_t p = 0; p <= 100; p += 25) {
                emit(cam, conn, EV_DOWNLOADING, p, NULL);
                usleep(30000);
            }
            if (mode == 2) {
                emit(cam, conn, k ? EV_JPG_IMAGE : EV_CR2_IMAGE, (uint32_t)n, (void *)data);
                continue;
            }
            snprintf(path, sizeof path, "%s%s", base, k ? ".JPG" : ".CR2");
            if (write_file(path, data, n)) {
                emit(cam, conn, k ? EV_JPG_SAVE_FAILED : EV_CR2_SAVE_FAILED, 0, NULL);
            } else {
                uint16_t *w = to_utf16(path);
                emit(cam, conn, k ? EV_JPG_SAVED : EV_CR2_SAVED, 0, w);
                xfree(w);
            }
        }
    }
    pthread_mutex_lock(&lk);
    c->shooting = 0;
    pthread_mutex_unlock(&lk);
    emit(cam, conn, EV_DOWNLOAD_COMPLETED, 0, NULL);
    emit(cam, conn, EV_BUSY, 0, NULL);
}

/* Works the queue; ends once it has been empty for a while, so that no thread of the library
   keeps the calling program from ending. */
static void *worker(void *arg) {
    (void)arg;
    for (;;) {
        pthread_mutex_lock(&lk);
        if (!queue_head) {
            struct timespec until;
            clock_gettime(CLOCK_REALTIME, &until);
            until.tv_nsec += 200000000;
            if (until.tv_nsec >= 1000000000) { until.tv_sec++; until.tv_nsec -= 1000000000; }
            pthread_cond_timedwait(&queue_cv, &lk, &until);
        }
        if (!queue_head) {
            worker_running = 0;
            pthread_mutex_unlock(&lk);
            return NULL;
        }
        job *j = queue_head;
        queue_head = j->next;
        if (!queue_head) queue_tail = NULL;
        pthread_mutex_unlock(&lk);
        if (j->kind) shoot(j->cam, j->conn);
        else emit(j->cam, j->conn, j->id, j->size, NULL);
        xfree(j);
    }
}

/* ---- the library's exports ---- */
EXPORT void ABCanonGetVersion(uint32_t *major, uint32_t *revision, uint32_t *build) {
    *major = 7; *revision = 2; *build = 15;
}

EXPORT int ABCDebugMemoryUsed(int reserved) { (void)reserved; return (int)mem_used; }

EXPORT int ABCanonBuildCameraList(sCameraData **list) {
    pthread_mutex_lock(&lk);
    if (ncams < 0) init_cameras(getenv("ABCANON7_CAMERAS"));
    int n = 0;
    for (int i = 0; i < ncams; i++) n += !cams[i].unplugged;
    *list = NULL;
    if (n) {
        sCameraData *d = *list = xmalloc(n * sizeof *d);
        for (int i = 0; i < ncams; i++) {
            const camera *c = &cams[i];
            if (c->unplugged) continue;
            memset(d, 0, sizeof *d);
            d->Idx = i;
            d->Status = c->conn ? 1 : 0; /* ABC_STS_INUSE while connected */
            d->SerialNumber = c->serial;
            snprintf(d->CameraName, sizeof d->CameraName, "%s", c->name);
            d->VersionH = 1; d->VersionM = 0; d->VersionL = c->type == TYPE_5D ? 5 : 3;
            d->CameraType = (uint8_t)c->type;
            d++;
        }
    }
    pthread_mutex_unlock(&lk);
    return n;
}

EXPORT void ABCanonReleaseCameraList(sCameraData *list) { xfree(list); }

EXPORT int ABCanonConnectToCamera(uint32_t mode, uint32_t filter, uint32_t param, intptr_t *handle) {
    pthread_mutex_lock(&lk);
    if (ncams < 0) init_cameras(getenv("ABCANON7_CAMERAS"));
    int found = -1;
    for (int i = 0; i < ncams && found < 0; i++) {
        const camera *c = &cams[i];
        if (c->unplugged || (filter && (uint32_t)c->type != filter)) continue;
        if (mode == 0 ? !c->conn : mode == 1 ? (uint32_t)i == param : mode == 2 && c->serial == param)
            found = i;
    }
    if (mode > 2) LEAVE(E_PARM);
    if (found < 0) LEAVE(E_NOT_FOUND);
    if (cams[found].conn) LEAVE(E_DENIED);
    cams[found].conn = next_conn++;
    cams[found].cb = NULL;
    *handle = (intptr_t)cams[found].conn;
    LEAVE(OK);
}

EXPORT int ABCanonRegisterNotificationCB(intptr_t h, notify_cb cb) {
    ENTER(h);
    c->cb = cb;
    LEAVE(OK);
}

EXPORT void ABCanonDisconnectFromCamera(intptr_t h) {
    pthread_mutex_lock(&lk);
    for (int i = 0; i < ncams; i++)
        if (h && cams[i].conn == (uintptr_t)h) { cams[i].conn = 0; cams[i].cb = NULL; }
    pthread_mutex_unlock(&lk);
}

EXPORT uint32_t ABCanonGetSerialNumber(intptr_t h) { ENTER(h); LEAVE((int)c->serial); }
EXPORT uint32_t ABCanonGetCameraType(intptr_t h) { ENTER(h); LEAVE(c->type); }

static const char *camera_text(intptr_t h, int owner) {
    int err;
    pthread_mutex_lock(&lk);
    camera *c = lookup(h, &err);
    pthread_mutex_unlock(&lk);
    return c ? (owner ? c->owner : c->name) : NULL;
}
EXPORT const char *ABCanonGetCameraName(intptr_t h) { return camera_text(h, 0); }
EXPORT const char *ABCanonGetOwnerName(intptr_t h) { return camera_text(h, 1); }

EXPORT int ABCanonGetFWVersion(intptr_t h, uint8_t *fw) {
    ENTER(h);
    uint8_t v[4] = {1, 0, c->type == TYPE_5D ? 5 : 3, 0};
    memcpy(fw, v, 4);
    LEAVE(OK);
}

EXPORT int ABCanonGetImgSetting(intptr_t h, int s) {
    ENTER(h);
    if (s < 0 || s >= NSETTINGS) LEAVE(E_PARM);
    if ((err = failing(c))) LEAVE(err);
    LEAVE((int)c->value[s]);
}

EXPORT int ABCanonSetImgSetting(intptr_t h, uint32_t s, int type, int value) {
    uint32_t list[80];
    ENTER(h);
    if (s >= NSETTINGS || type < 0 || type > 5) LEAVE(E_PARM);
    if ((err = failing(c))) LEAVE(err);
    if (!writable(c, s)) LEAVE(E_DENIED);
    int n = get_list(c, s, list), cur = find(list, n, c->value[s]), i;
    switch (type) {
    case 0: i = 0; break;                                   /* First */
    case 3: i = n - 1; break;                               /* Last */
    case 2: i = find(list, n, (uint32_t)value); break;      /* SetToValue */
    case 1:                                                 /* Change by value steps */
        i = cur < 0 ? -1 : cur + value < 0 ? 0 : cur + value >= n ? n - 1 : cur + value;
        break;
    default:                                                /* Previous, Next: round the list */
        i = cur < 0 ? -1 : (cur + (type == 4 ? n - 1 : 1)) % n;
    }
    if (i < 0) LEAVE(E_PARM);
    if (c->value[s] != list[i]) {
        c->value[s] = list[i];
        post(c, 0, EV_SETTINGS, 0);
    }
    LEAVE(OK);
}

EXPORT int ABCanonGetAllSettings(intptr_t h, uint32_t *arr, uint32_t size) {
    ENTER(h);
    if (!arr || size < NSETTINGS) LEAVE(E_TOO_SMALL);
    if ((err = failing(c))) LEAVE(err);
    memcpy(arr, c->value, sizeof c->value);
    LEAVE(OK);
}

EXPORT int ABCanonGetWritableSettings(intptr_t h, uint32_t *arr, uint32_t size) {
    ENTER(h);
    if (!arr || size < NSETTINGS) LEAVE(E_TOO_SMALL);
    for (int s = 0; s < NSETTINGS; s++) arr[s] = (uint32_t)writable(c, s);
    LEAVE(OK);
}

EXPORT int ABCanonCheckImgSettingWritable(intptr_t h, uint32_t s) {
    ENTER(h);
    if (s >= NSETTINGS) LEAVE(E_PARM);
    LEAVE(writable(c, s) ? OK : E_DENIED);
}

EXPORT int ABCanonGetList(intptr_t h, int s, uint32_t *arr, uint32_t size) {
    uint32_t list[80];
    ENTER(h);
    if (s < 0 || s >= NSETTINGS) LEAVE(E_PARM);
    int n = get_list(c, s, list);
    if (!arr) LEAVE(n);
    if (size < (uint32_t)n) LEAVE(E_TOO_SMALL);
    memcpy(arr, list, n * sizeof(uint32_t));
    LEAVE(n);
}

EXPORT const char *ABCanonImgSettingValueToText(int s, uint32_t v) {
    static __thread char text[16];
    int i;
    switch (s) {
    case S_SHUTTER:
        if (v == BULB) return "BULB";
        i = third_stop_index(v, 0x10, COUNT(SHUTTER_TEXT));
        return i < 0 ? NULL : SHUTTER_TEXT[i];
    case S_APERTURE:
        if ((i = third_stop_index(v, 0x08, COUNT(APERTURE_X10))) < 0) return NULL;
        if (APERTURE_X10[i] < 100) snprintf(text, sizeof text, "%d.%d", APERTURE_X10[i] / 10, APERTURE_X10[i] % 10);
        else snprintf(text, sizeof text, "%d", APERTURE_X10[i] / 10);
        return text;
    case S_ISO:
        if (find(ISO, COUNT(ISO), v) < 0) return NULL;
        snprintf(text, sizeof text, "%d", 100 << ((v - 0x48) / 8));
        return text;
    }
    snprintf(text, sizeof text, "%u", v);
    return text;
}

EXPORT int ABCanonGetBatteryStatus(intptr_t h) { ENTER(h); LEAVE(c->battery); }

/* Event data is the library's and is freed when the callback returns; nothing is kept for this. */
EXPORT void ABCanonReleaseEvent(void *event) { (void)event; }

EXPORT int ABCanonSetImageCounter(intptr_t h, uint32_t counter) { ENTER(h); c->counter = counter; LEAVE(OK); }
EXPORT int ABCanonGetImageCounter(intptr_t h, uint32_t *counter) { ENTER(h); *counter = c->counter; LEAVE(OK); }

/* The folder must exist and be writable; the rest of the name is the file prefix. */
EXPORT int ABCanonSetSaveFilenameW(intptr_t h, const uint16_t *name, int digits) {
    char path[1024], dir[1024];
    from_utf16(name, path, sizeof path);
    const char *slash = strrchr(path, '/');
    snprintf(dir, sizeof dir, "%.*s", slash ? (int)(slash - path) + 1 : 2, slash ? path : "./");
    ENTER(h);
    if (digits < 1 || digits > 9) LEAVE(E_PARM);
    if (access(dir, W_OK)) LEAVE(E_PATH);
    snprintf(c->save_name, sizeof c->save_name, "%s", path);
    c->digits = digits;
    LEAVE(OK);
}

EXPORT int ABCanonSetSaveOverrideW(intptr_t h, const uint16_t *name) {
    ENTER(h);
    from_utf16(name, c->override_name, sizeof c->override_name);
    LEAVE(OK);
}

EXPORT int ABCanonSetDownloadMode(intptr_t h, uint32_t mode) {
    ENTER(h);
    if (mode > 2) LEAVE(E_PARM);
    c->download_mode = mode;
    LEAVE(OK);
}

EXPORT int ABCanonSetSaveTarget(intptr_t h, uint32_t target) {
    ENTER(h);
    if (target != 2 && target != 8 && target != 10) LEAVE(E_PARM);
    c->save_target = target;
    LEAVE(OK);
}

static int denied_reason(const camera *c) {
    if (c->value[S_DIAL] == DIAL_BULB) return 3;
    if (c->value[S_DRIVE] == SELF_TIMER) return 2;
    return 0;
}

EXPORT int ABCanonIsShootingAllowed(intptr_t h, int *reason) {
    ENTER(h);
    *reason = denied_reason(c);
    LEAVE(*reason ? E_DENIED : OK);
}

EXPORT int ABCanonShoot(intptr_t h) {
    ENTER(h);
    if (c->shooting) LEAVE(E_BUSY);
    if ((err = failing(c))) LEAVE(err);
    if (denied_reason(c)) LEAVE(E_DENIED);
    c->shooting = 1;
    post(c, 1, 0, 0);
    LEAVE(OK);
}

EXPORT int ABCanonSetOptions(intptr_t h, uint32_t options) { ENTER(h); c->options = options; LEAVE(OK); }
EXPORT int ABCanonGetOptions(intptr_t h, uint32_t *options) { ENTER(h); *options = c->options; LEAVE(OK); }

EXPORT int ABCanonGetRemainingShots(intptr_t h) { ENTER(h); LEAVE((int)(c->cf_free / image_kb(c))); }

EXPORT int ABCanonGetCFStatus(intptr_t h, uint32_t *total, uint32_t *free_kb) {
    ENTER(h);
    *total = c->cf_total;
    *free_kb = c->cf_free;
    LEAVE(OK);
}

EXPORT int ABCanonGetCustomFunction(intptr_t h, int id) {
    ENTER(h);
    if (id < CF_FIRST || id >= CF_FIRST + CF_COUNT) LEAVE(E_PARM);
    LEAVE(c->cf[id - CF_FIRST]);
}

/* Shots left on the card at a picture quality, or at the current one for -1. */
EXPORT int ABCanonGetPQImageCount(intptr_t h, int quality) {
    ENTER(h);
    int i = quality == -1 ? find(QUALITY, COUNT(QUALITY), c->value[S_QUALITY])
                          : find(QUALITY, COUNT(QUALITY), (uint32_t)quality);
    LEAVE(i < 0 ? E_PARM : (int)(c->cf_free / QUALITY_KB[i]));
}

/* ---- the stand-in's own exports, for tests: what a camera does on its own ---- */
/* Plugs in a new set of cameras, named as in ABCANON7_CAMERAS. */
EXPORT void ABCStub_Reset(const char *names) {
    pthread_mutex_lock(&lk);
    init_cameras(names);
    pthread_mutex_unlock(&lk);
}

EXPORT int ABCStub_SetModeDial(intptr_t h, uint32_t dial) {
    ENTER(h);
    if (find(DIAL, COUNT(DIAL), dial) < 0) LEAVE(E_PARM);
    c->value[S_DIAL] = dial;
    post(c, 0, EV_SETTINGS, 0);
    LEAVE(OK);
}

EXPORT int ABCStub_SetBattery(intptr_t h, int status) {
    ENTER(h);
    c->battery = status;
    post(c, 0, EV_BATTERY, (uint32_t)status);
    LEAVE(OK);
}

EXPORT int ABCStub_Unplug(intptr_t h) {
    ENTER(h);
    post(c, 0, EV_DISCONNECTED, 0);
    c->unplugged = 1;
    LEAVE(OK);
}

EXPORT int ABCStub_FailAutofocus(intptr_t h) { ENTER(h); c->af_fail = 1; LEAVE(OK); }

/* The settings calls and Shoot answer code: the next calls > 0 of them, or all (calls < 0) until
   ABCStub_Fail(h, 0, 0). A BUSY camera reports the start and the end of busy. */
EXPORT int ABCStub_Fail(intptr_t h, int calls, int code) {
    ENTER(h);
    if (code == E_BUSY || c->fail_code == E_BUSY) post(c, 0, EV_BUSY, calls != 0);
    c->fail_calls = calls;
    c->fail_code = code;
    LEAVE(OK);
}

/* What the callback answered for the last event: 1 when a handler set Handled. */
EXPORT int ABCStub_LastHandled(intptr_t h) { ENTER(h); LEAVE(c->handled); }
