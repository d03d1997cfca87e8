/* Stand-in for the coredll calls GALBERA (and 007's display power) declare: shell launch, local memory, windows, platform info, mutex, timers, keys, display escape. */
#define _GNU_SOURCE
#include <fcntl.h>
#include <spawn.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/file.h>
#include <time.h>
#include <unistd.h>

extern char **environ;
static __thread int last_error;

#define ERROR_FILE_NOT_FOUND 2
#define ERROR_ALREADY_EXISTS 183

/* SHELLEXECUTEINFO as GALBERA lays it out (GALBERA_Main.OptionsAndTypes.vb ShellExecuteInfo). */
typedef struct {
    uint32_t cbSize, fMask;
    void *hwnd, *lpVerb;
    uint16_t *lpFile, *lpParameters;
    void *lpDirectory;
    int nShow;
    void *hInstApp, *lpIDList, *lpClass, *hkeyClass;
    uint32_t dwHotKey;
    void *hIcon, *hProcess;
} SHELLEXECUTEINFO;

/* UTF-16 to a malloc'd narrow string, backslashes turned into slashes when path is set. */
static char *narrow(const uint16_t *w, int path)
{
    size_t n = 0;
    while (w && w[n]) n++;
    char *s = malloc(n + 1);
    for (size_t i = 0; i < n; i++) s[i] = (w[i] == '\\' && path) ? '/' : (w[i] < 128 ? (char)w[i] : '?');
    s[n] = 0;
    return s;
}

/* Starts the file if it is an executable here; otherwise fails with ERROR_FILE_NOT_FOUND. */
int ShellExecuteEx(SHELLEXECUTEINFO *info)
{
    char *file = narrow(info->lpFile, 1), *args = narrow(info->lpParameters, 0);
    char *argv[] = { file, args[0] ? args : NULL, NULL };
    pid_t pid;
    int ok = access(file, X_OK) == 0 && posix_spawn(&pid, file, NULL, NULL, argv, environ) == 0;
    fprintf(stderr, "coredll: ShellExecuteEx %s %s -> %s\n", file, args, ok ? "started" : "not found");
    last_error = ok ? 0 : ERROR_FILE_NOT_FOUND;
    free(file);
    free(args);
    return ok;
}

void *LocalAlloc(int flags, int size) { return (flags & 0x40) ? calloc(1, size) : malloc(size); }
void *LocalFree(void *p) { free(p); return NULL; }

/* No window manager of CE here: no window is found and window calls do nothing. */
void *FindWindow(const char *cls, const char *name) { (void)cls; (void)name; return NULL; }
int ShowWindow(void *hwnd, int cmd) { (void)cmd; return hwnd != NULL; }
int SetForegroundWindow(void *hwnd) { return hwnd != NULL; }
void SwitchToThisWindow(void *hwnd, int altTab) { (void)hwnd; (void)altTab; }

/* SPI_GETPLATFORMTYPE (257) and SPI_GETPLATFORMNAME (260) report the CE platform named by the
   environment variable CE_PLATFORM_TYPE, else "7545" (a CE 5/6 terminal); other actions are not supported. */
int SystemParametersInfo(int action, int param, char *pv, int winIni)
{
    (void)winIni;
    if ((action != 257 && action != 260) || !pv || param <= 0) { last_error = 87; return 0; }
    const char *type = getenv("CE_PLATFORM_TYPE");
    if (!type || !*type) type = "7545";
    strncpy(pv, type, param - 1);
    pv[param - 1] = 0;
    return 1;
}

/* A named mutex is a lock file in /tmp held for the life of the process, so a second process sees it exist. */
int CreateMutex(int *attrs, int initialOwner, const char *name)
{
    (void)attrs; (void)initialOwner;
    char path[300];
    snprintf(path, sizeof path, "/tmp/coredll-mutex-%s", name ? name : "");
    int fd = open(path, O_CREAT | O_RDWR, 0666);
    last_error = (fd >= 0 && flock(fd, LOCK_EX | LOCK_NB) != 0) ? ERROR_ALREADY_EXISTS : 0;
    return fd + 1;
}

int GetLastError(void) { return last_error; }

int QueryPerformanceFrequency(int64_t *f) { *f = 1000000000LL; return 1; }
int QueryPerformanceCounter(int64_t *c)
{
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC, &ts);
    *c = (int64_t)ts.tv_sec * 1000000000LL + ts.tv_nsec;
    return 1;
}

/* No key is held down: keys reach the programs through the window system's key events. */
short GetAsyncKeyState(int vkey) { (void)vkey; return 0; }

/* The screen's device context and its display power state (ExtEscape SETPOWERMANAGEMENT 6147 / GETPOWERMANAGEMENT 6148). */
typedef struct { int Length, DPMSVersion, PowerState; } VIDEO_POWER_MANAGEMENT;
static int video_power_state = 1; /* VideoPowerOn */

void *GetDC(void *hwnd) { (void)hwnd; return (void *)1; }
int ReleaseDC(void *hwnd, void *hdc) { (void)hwnd; return hdc != NULL; }

int ExtEscape(void *hdc, int escape, int cbIn, VIDEO_POWER_MANAGEMENT *in, int cbOut, VIDEO_POWER_MANAGEMENT *out)
{
    if (!hdc) return -1;
    if (escape == 6147 && in && cbIn >= (int)sizeof *in) { video_power_state = in->PowerState; return 1; }
    if (escape == 6148 && out && cbOut >= (int)sizeof *out) {
        out->Length = sizeof *out; out->DPMSVersion = 1; out->PowerState = video_power_state;
        return 1;
    }
    return 0;
}
