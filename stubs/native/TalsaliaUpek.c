/* Stand-in for TalsaliaUpek.dll (fingerprint sensor): a file named "press" in UPEK_FINGER_DIR names the image of the finger laid on it. */
#include <ctype.h>
#include <dirent.h>
#include <limits.h>
#include <pthread.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <sys/stat.h>
#include <time.h>
#include <unistd.h>

#define UPK_OK 0
#define UPK_TIMEOUT 2
#define UPK_BAD_IMAGE 3
#define NAME_CAPACITY 256
#define POLL_US 50000

typedef void (*FingerAvailableFn)(void);
typedef void (*FingerMemoryFn)(unsigned char *bytes, int length, int width);

static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
static char fileName[NAME_CAPACITY] = "finger.bmp";
static FingerAvailableFn availableFn;
static FingerMemoryFn memoryFn;
static pthread_t reader;
static int reading;
static int generation; /* a reading thread runs while this still holds the value it started with */

/* Maps a Windows path as MONO_IOMAP=all does: no drive letter, '/' separators, each missing part matched ignoring case. */
static void map_path(const char *in, char *out, size_t n)
{
    char buf[PATH_MAX], dir[PATH_MAX];
    size_t j = 0, o = 0;
    struct stat st;
    if (isalpha((unsigned char)in[0]) && in[1] == ':') in += 2;
    for (; *in && j < sizeof buf - 1; in++) buf[j++] = *in == '\\' ? '/' : *in;
    buf[j] = 0;
    out[0] = 0;
    char *p = buf;
    if (*p == '/') { out[o++] = '/'; out[o] = 0; }
    while (*p == '/') p++;
    while (*p && o < n - 1) {
        char *end = strchr(p, '/');
        if (end) *end = 0;
        memcpy(dir, out, o);
        dir[o] = 0;
        if (!o) strcpy(dir, ".");
        snprintf(out + o, n - o, "%s", p);
        if (stat(out, &st) != 0) {
            DIR *d = opendir(dir);
            struct dirent *e;
            while (d && (e = readdir(d)) != NULL)
                if (strcasecmp(e->d_name, p) == 0) { snprintf(out + o, n - o, "%s", e->d_name); break; }
            if (d) closedir(d);
        }
        o = strlen(out);
        if (!end) break;
        if (o < n - 1) { out[o++] = '/'; out[o] = 0; }
        for (p = end + 1; *p == '/'; p++) ;
    }
}

static void copy_out(char *buffer, const char *text)
{
    if (buffer) snprintf(buffer, NAME_CAPACITY, "%s", text);
}

static unsigned char *read_file(const char *path, long *length)
{
    FILE *f = fopen(path, "rb");
    if (!f) return NULL;
    fseek(f, 0, SEEK_END);
    *length = ftell(f);
    fseek(f, 0, SEEK_SET);
    unsigned char *data = malloc(*length > 0 ? *length : 1);
    if (data && fread(data, 1, *length, f) != (size_t)*length) { free(data); data = NULL; }
    fclose(f);
    return data;
}

static unsigned int le32(const unsigned char *p) { return p[0] | p[1] << 8 | p[2] << 16 | (unsigned int)p[3] << 24; }

/* Hands the image to the memory callback: the pixel rows top-down for an 8-bit BMP, else the file bytes (width 0). */
static void call_memory(FingerMemoryFn fn, unsigned char *data, long length)
{
    if (length > 54 && data[0] == 'B' && data[1] == 'M' && data[28] == 8 && le32(data + 30) == 0) {
        int w = (int)le32(data + 18), h = (int)le32(data + 22), bottomUp = h > 0;
        if (!bottomUp) h = -h;
        long stride = (w + 3) / 4 * 4, off = le32(data + 10);
        unsigned char *pixels = (w > 0 && off + stride * h <= length) ? malloc((size_t)w * h) : NULL;
        if (pixels) {
            for (int y = 0; y < h; y++)
                memcpy(pixels + (long)y * w, data + off + stride * (bottomUp ? h - 1 - y : y), w);
            fn(pixels, w * h, w);
            free(pixels);
            return;
        }
    }
    fn(data, (int)length, 0);
}

/* Takes one press if there is one: 1 handled, 0 none, -1 the named image could not be read. */
static int handle_press(void)
{
    char dir[PATH_MAX / 2], press[PATH_MAX], name[PATH_MAX / 4], image[PATH_MAX], target[PATH_MAX];
    const char *env = getenv("UPEK_FINGER_DIR");
    map_path(env && *env ? env : "fingers", dir, sizeof dir);
    snprintf(press, sizeof press, "%s/press", dir);
    FILE *f = fopen(press, "r");
    if (!f) return 0;
    size_t len = fread(name, 1, sizeof name - 1, f);
    fclose(f);
    while (len > 0 && isspace((unsigned char)name[len - 1])) len--;
    name[len] = 0;
    char *start = name;
    while (isspace((unsigned char)*start)) start++;
    /* An empty press is still being written; another poller may already have taken it. */
    if (!*start || unlink(press) != 0) return 0;
    if (*start == '/' || *start == '\\' || (isalpha((unsigned char)start[0]) && start[1] == ':'))
        map_path(start, image, sizeof image);
    else {
        snprintf(target, sizeof target, "%s/%s", dir, start);
        map_path(target, image, sizeof image);
    }
    long length = 0;
    unsigned char *data = read_file(image, &length);
    if (!data) { fprintf(stderr, "TalsaliaUpek: cannot read finger image %s\n", image); return -1; }

    pthread_mutex_lock(&lock);
    map_path(fileName, target, sizeof target);
    FingerAvailableFn available = availableFn;
    FingerMemoryFn memory = memoryFn;
    pthread_mutex_unlock(&lock);
    f = fopen(target, "wb");
    if (!f || fwrite(data, 1, length, f) != (size_t)length) fprintf(stderr, "TalsaliaUpek: cannot write %s\n", target);
    if (f) fclose(f);
    if (available) available();
    if (memory) call_memory(memory, data, length);
    free(data);
    return 1;
}

static void *read_loop(void *arg)
{
    int mine = (int)(long)arg;
    while (__atomic_load_n(&generation, __ATOMIC_SEQ_CST) == mine) {
        handle_press();
        usleep(POLL_US);
    }
    return NULL;
}

int UPK_OpenReader(void) { return UPK_OK; }

int UPK_StopReading(void)
{
    pthread_mutex_lock(&lock);
    int was = reading;
    pthread_t t = reader;
    reading = 0;
    __atomic_add_fetch(&generation, 1, __ATOMIC_SEQ_CST);
    pthread_mutex_unlock(&lock);
    /* A callback that stops the reader runs on the reading thread itself, which cannot join itself. */
    if (was) { if (pthread_equal(t, pthread_self())) pthread_detach(t); else pthread_join(t, NULL); }
    return UPK_OK;
}

int UPK_CloseReader(void) { return UPK_StopReading(); }

int UPK_GetFileName(char *buffer)
{
    pthread_mutex_lock(&lock);
    copy_out(buffer, fileName);
    pthread_mutex_unlock(&lock);
    return UPK_OK;
}

int UPK_SetFileName(const char *name)
{
    pthread_mutex_lock(&lock);
    snprintf(fileName, sizeof fileName, "%s", name ? name : "");
    pthread_mutex_unlock(&lock);
    return UPK_OK;
}

int UPK_GetVersion(char *buffer) { copy_out(buffer, "TalsaliaUpek stand-in 1.0"); return UPK_OK; }

int UPK_GetSensorVersion(char *buffer)
{
    const char *v = getenv("UPEK_SENSOR_VERSION");
    copy_out(buffer, v && *v ? v : "5");
    return UPK_OK;
}

/* The image is always written to the file name; bSaveInFile and bGUI are accepted as given. */
int UPK_StartReading(int bSaveInFile, int bGUI)
{
    (void)bSaveInFile; (void)bGUI;
    int rc = UPK_OK;
    pthread_mutex_lock(&lock);
    if (!reading) {
        long mine = __atomic_add_fetch(&generation, 1, __ATOMIC_SEQ_CST);
        if (pthread_create(&reader, NULL, read_loop, (void *)mine) == 0) reading = 1; else rc = 1;
    }
    pthread_mutex_unlock(&lock);
    return rc;
}

int UPK_GrabSingleFinger(int bSaveInFile, int bGUI)
{
    (void)bSaveInFile; (void)bGUI;
    const char *env = getenv("UPEK_GRAB_TIMEOUT_MS");
    long timeoutMs = env && *env ? atol(env) : 10000;
    struct timespec start, now;
    clock_gettime(CLOCK_MONOTONIC, &start);
    for (;;) {
        int r = handle_press();
        if (r > 0) return UPK_OK;
        if (r < 0) return UPK_BAD_IMAGE;
        clock_gettime(CLOCK_MONOTONIC, &now);
        if ((now.tv_sec - start.tv_sec) * 1000 + (now.tv_nsec - start.tv_nsec) / 1000000 >= timeoutMs) return UPK_TIMEOUT;
        usleep(POLL_US);
    }
}

int UPK_RegisterFingerPrintAvailableEvent(void *fn, void *client)
{
    (void)client;
    pthread_mutex_lock(&lock);
    availableFn = (FingerAvailableFn)fn;
    pthread_mutex_unlock(&lock);
    return UPK_OK;
}

int UPK_RegisterFingerPrintAvailableMemoryEvent(void *fn, void *client)
{
    (void)client;
    pthread_mutex_lock(&lock);
    memoryFn = (FingerMemoryFn)fn;
    pthread_mutex_unlock(&lock);
    return UPK_OK;
}

int UPK_UnRegisterFingerPrintAvailableEvent(void) { return UPK_RegisterFingerPrintAvailableEvent(NULL, NULL); }

int UPK_UnRegisterFingerPrintAvailableMemoryEvent(void) { return UPK_RegisterFingerPrintAvailableMemoryEvent(NULL, NULL); }
