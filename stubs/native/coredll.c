/* Stand-in for coredll.dll (the CE OS calls of 004/007): the power state and power requirements are kept and reported, times converted for real; resets, power changes and sounds are recorded to STANDIN_LOG, never done to this machine. */
#include <pthread.h>
#include <stdarg.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>
#include <unistd.h>

#define POWER_STATE_ON 0x10000
#define POWER_STATE_OFF 0x20000
#define POWER_STATE_IDLE 0x100000
#define POWER_STATE_SUSPEND 0x200000
#define POWER_STATE_UNATTENDED 0x400000
#define POWER_STATE_RESET 0x800000
#define PPN_UNATTENDEDMODE 3
#define ERROR_SUCCESS 0
#define ERROR_INVALID_HANDLE 6
#define ERROR_INVALID_PARAMETER 87
#define ERROR_INSUFFICIENT_BUFFER 122
#define MAX_REQUIREMENTS 64
#define NAME_LEN 64
#define FILETIME_UNIX_EPOCH 116444736000000000LL /* 100 ns ticks from 1601-01-01 to 1970-01-01 */

typedef uint16_t WCHAR;
typedef struct { uint16_t wYear, wMonth, wDayOfWeek, wDay, wHour, wMinute, wSecond, wMilliseconds; } SYSTEMTIME;
typedef struct { long id; char device[NAME_LEN]; int state; } Requirement;

static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
static char stateName[NAME_LEN] = "on";
static uint32_t stateFlags = POWER_STATE_ON;
static int unattendedRequests;
static Requirement requirements[MAX_REQUIREMENTS];
static long lastRequirement;

/* One line per recorded call ("epoch coredll what") to the file named by STANDIN_LOG, when set. */
static void record(const char *fmt, ...) __attribute__((format(printf, 1, 2)));
static void record(const char *fmt, ...)
{
    const char *path = getenv("STANDIN_LOG");
    FILE *f = (path && *path) ? fopen(path, "a") : NULL;
    if (!f) return;
    va_list ap;
    va_start(ap, fmt);
    fprintf(f, "%ld coredll ", (long)time(NULL));
    vfprintf(f, fmt, ap);
    fputc('\n', f);
    va_end(ap);
    fclose(f);
}

/* A UTF-16 string as ASCII ('?' for the rest), for names and the log. */
static void narrow(const WCHAR *w, char *out, size_t n)
{
    size_t i = 0;
    for (; w && w[i] && i < n - 1; i++) out[i] = w[i] < 128 ? (char)w[i] : '?';
    out[i] = 0;
}

static const char *flag_name(uint32_t flags)
{
    if (flags & POWER_STATE_RESET) return "reset";
    if (flags & POWER_STATE_OFF) return "off";
    if (flags & POWER_STATE_SUSPEND) return "suspend";
    if (flags & POWER_STATE_UNATTENDED) return "unattended";
    if (flags & POWER_STATE_IDLE) return "idle";
    if (flags & POWER_STATE_ON) return "on";
    return NULL;
}

/* A named state wins over the flags. A reset is recorded and the device is taken to be back on. */
uint32_t SetSystemPowerState(const WCHAR *psState, uint32_t StateFlags, uint32_t Options)
{
    char name[NAME_LEN];
    narrow(psState, name, sizeof name);
    const char *state = *name ? name : flag_name(StateFlags);
    if (!state) return ERROR_INVALID_PARAMETER;
    record("SetSystemPowerState %s 0x%x 0x%x", state, StateFlags, Options);
    pthread_mutex_lock(&lock);
    if (strcmp(state, "reset") == 0 || (StateFlags & POWER_STATE_RESET)) {
        record("SoftReset (recorded, not done)");
        strcpy(stateName, "on");
        stateFlags = POWER_STATE_ON;
    } else {
        snprintf(stateName, sizeof stateName, "%s", state);
        stateFlags = StateFlags;
    }
    pthread_mutex_unlock(&lock);
    return ERROR_SUCCESS;
}

uint32_t GetSystemPowerState(WCHAR *pBuffer, uint32_t Length, uint32_t *pFlags)
{
    pthread_mutex_lock(&lock);
    size_t len = strlen(stateName);
    uint32_t rc = ERROR_SUCCESS;
    if (pBuffer) {
        if (Length <= len) rc = ERROR_INSUFFICIENT_BUFFER;
        else { for (size_t i = 0; i <= len; i++) pBuffer[i] = (WCHAR)(unsigned char)stateName[i]; }
    }
    if (pFlags) *pFlags = stateFlags;
    pthread_mutex_unlock(&lock);
    return rc;
}

/* Unattended mode is requested (dwData non-zero) and released (zero) in pairs; the count is kept. */
int PowerPolicyNotify(uint32_t dwMessage, uint32_t dwData)
{
    pthread_mutex_lock(&lock);
    if (dwMessage == PPN_UNATTENDEDMODE) {
        if (dwData) unattendedRequests++;
        else if (unattendedRequests > 0) unattendedRequests--;
    }
    int requests = unattendedRequests;
    pthread_mutex_unlock(&lock);
    record("PowerPolicyNotify %u %d unattended-requests=%d", dwMessage, (int)dwData, requests);
    return 1;
}

/* Input and idle-timer resets bring an idle device back on. */
static void activity(const char *what)
{
    pthread_mutex_lock(&lock);
    if (stateFlags & POWER_STATE_IDLE) { strcpy(stateName, "on"); stateFlags = POWER_STATE_ON; }
    pthread_mutex_unlock(&lock);
    record("%s", what);
}

void SystemIdleTimerReset(void) { activity("SystemIdleTimerReset"); }

void keybd_event(uint8_t bVk, uint8_t bScan, uint32_t dwFlags, uint32_t dwExtraInfo)
{
    char what[64];
    snprintf(what, sizeof what, "keybd_event %u %u %u %u", bVk, bScan, dwFlags, dwExtraInfo);
    activity(what);
}

/* The device stays at least in DeviceState (D0 full power .. D4 off) until released; the handle is a number. */
void *SetPowerRequirement(const WCHAR *pvDevice, int DeviceState, uint32_t DeviceFlags, void *pvSystemState, uint32_t StateFlags)
{
    (void)pvSystemState;
    char device[NAME_LEN];
    narrow(pvDevice, device, sizeof device);
    if (!*device || DeviceState < 0 || DeviceState > 4) { record("SetPowerRequirement %s D%d refused", device, DeviceState); return NULL; }
    pthread_mutex_lock(&lock);
    Requirement *r = NULL;
    for (int i = 0; i < MAX_REQUIREMENTS && !r; i++) if (!requirements[i].id) r = &requirements[i];
    if (r) { r->id = ++lastRequirement; snprintf(r->device, sizeof r->device, "%s", device); r->state = DeviceState; }
    pthread_mutex_unlock(&lock);
    record("SetPowerRequirement %s D%d 0x%x 0x%x -> %ld", device, DeviceState, DeviceFlags, StateFlags, r ? r->id : 0L);
    return r ? (void *)(intptr_t)r->id : NULL;
}

uint32_t ReleasePowerRequirement(void *hPowerReq)
{
    long id = (long)(intptr_t)hPowerReq;
    uint32_t rc = ERROR_INVALID_PARAMETER;
    pthread_mutex_lock(&lock);
    for (int i = 0; i < MAX_REQUIREMENTS && id; i++)
        if (requirements[i].id == id) { record("ReleasePowerRequirement %s %ld", requirements[i].device, id); requirements[i].id = 0; rc = ERROR_SUCCESS; }
    pthread_mutex_unlock(&lock);
    return rc;
}

long SendMessage(void *hWnd, uint32_t Msg, int32_t wParam, int32_t lParam)
{
    record("SendMessage %p 0x%x %d %d", hWnd, Msg, wParam, lParam);
    return 0;
}

/* A FILETIME in UTC to the same time on this machine's local clock. */
int FileTimeToLocalFileTime(const int64_t *lpFileTime, int64_t *lpLocalFileTime)
{
    if (!lpFileTime || !lpLocalFileTime) return 0;
    time_t t = (time_t)((*lpFileTime - FILETIME_UNIX_EPOCH) / 10000000);
    struct tm local;
    localtime_r(&t, &local);
    *lpLocalFileTime = *lpFileTime + (int64_t)local.tm_gmtoff * 10000000;
    return 1;
}

int FileTimeToSystemTime(const int64_t *lpFileTime, SYSTEMTIME *st)
{
    if (!lpFileTime || !st || *lpFileTime < 0) return 0;
    int64_t ticks = *lpFileTime - FILETIME_UNIX_EPOCH;
    time_t t = (time_t)(ticks >= 0 ? ticks / 10000000 : -((-ticks + 9999999) / 10000000));
    struct tm tm;
    gmtime_r(&t, &tm);
    st->wYear = tm.tm_year + 1900; st->wMonth = tm.tm_mon + 1; st->wDayOfWeek = tm.tm_wday; st->wDay = tm.tm_mday;
    st->wHour = tm.tm_hour; st->wMinute = tm.tm_min; st->wSecond = tm.tm_sec;
    st->wMilliseconds = (uint16_t)(((ticks % 10000000) + 10000000) % 10000000 / 10000);
    return 1;
}

/* Nothing is started at that time; the request is recorded. */
int CeRunAppAtTime(const WCHAR *pwszAppName, const SYSTEMTIME *lpTime)
{
    char app[256];
    narrow(pwszAppName, app, sizeof app);
    if (lpTime) record("CeRunAppAtTime %s %04u-%02u-%02u %02u:%02u:%02u", app, lpTime->wYear, lpTime->wMonth, lpTime->wDay, lpTime->wHour, lpTime->wMinute, lpTime->wSecond);
    else record("CeRunAppAtTime %s cancelled", app);
    return 1;
}

/* This machine has no speaker to speak of: a wave file that exists is recorded as played. */
int PlaySound(const WCHAR *pszSound, void *hmod, uint32_t fdwSound)
{
    (void)hmod;
    char path[1024];
    narrow(pszSound, path, sizeof path);
    for (char *p = path; *p; p++) if (*p == '\\') *p = '/';
    const char *file = (path[0] && path[1] == ':') ? path + 2 : path;
    int found = access(file, R_OK) == 0;
    record("PlaySound %s 0x%x %s", file, fdwSound, found ? "played" : "missing");
    return found;
}

/* No dial-up (RAS) link is ever open on this machine. */
uint32_t RasEnumConnections(void *lprasconn, uint32_t *lpcb, uint32_t *lpcConnections)
{
    if (!lprasconn || !lpcb || !lpcConnections) return ERROR_INVALID_PARAMETER;
    *lpcConnections = 0;
    return ERROR_SUCCESS;
}

uint32_t RasHangUp(void *hrasconn)
{
    record("RasHangUp %p", hrasconn);
    return ERROR_INVALID_HANDLE;
}
