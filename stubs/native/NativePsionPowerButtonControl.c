/* Stand-in for NativePsionPowerButtonControl.dll: _Wait blocks until _Stop, _Close or a simulated power-button press; mode changes are counted and recorded. */
#include <pthread.h>
#include <stdio.h>
#include <stdlib.h>
#include <time.h>
#include <unistd.h>

static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
static pthread_cond_t changed = PTHREAD_COND_INITIALIZER;
static int stopped;
static int presses;
static int standbyCount, wakeCount, suspendCount;

/* One line per call to the file named by STANDIN_LOG, or to stderr. */
static void record(const char *what)
{
    const char *path = getenv("STANDIN_LOG");
    FILE *f = (path && *path) ? fopen(path, "a") : NULL;
    fprintf(f ? f : stderr, "%ld NativePsionPowerButtonControl %s\n", (long)time(NULL), what);
    if (f) fclose(f);
}

static void set_stopped(int value)
{
    pthread_mutex_lock(&lock);
    stopped = value;
    pthread_cond_broadcast(&changed);
    pthread_mutex_unlock(&lock);
}

/* Presses the power button: the next (or current) _Wait returns. */
void NativePsionPowerButton_SimulatePress(void)
{
    pthread_mutex_lock(&lock);
    presses++;
    pthread_cond_broadcast(&changed);
    pthread_mutex_unlock(&lock);
}

/* The counts of standby, wake and suspend requests made so far. */
void NativePsionPowerButton_GetCounts(int *standby, int *wake, int *suspend)
{
    pthread_mutex_lock(&lock);
    if (standby) *standby = standbyCount;
    if (wake) *wake = wakeCount;
    if (suspend) *suspend = suspendCount;
    pthread_mutex_unlock(&lock);
}

void NativePsionPowerButton_Start(void) { set_stopped(0); }

void NativePsionPowerButton_Stop(void) { set_stopped(1); }

void NativePsionPowerButton_Close(void) { set_stopped(1); }

void NativePsionPowerButton_SetStandbyMode(void)
{
    pthread_mutex_lock(&lock);
    standbyCount++;
    pthread_mutex_unlock(&lock);
}

void NativePsionPowerButton_WakeFromStandby(void)
{
    pthread_mutex_lock(&lock);
    wakeCount++;
    pthread_mutex_unlock(&lock);
    record("WakeFromStandby");
}

void NativePsionPowerButton_SetSuspendMode(void)
{
    pthread_mutex_lock(&lock);
    suspendCount++;
    pthread_mutex_unlock(&lock);
    record("SetSuspendMode");
}

/* A file named by PSION_BUTTON_PRESS_FILE also counts as a press; it is polled every 50 ms and removed. */
void NativePsionPowerButton_Wait(void *wakeEvent)
{
    (void)wakeEvent;
    pthread_mutex_lock(&lock);
    while (!stopped && presses == 0) {
        const char *file = getenv("PSION_BUTTON_PRESS_FILE");
        if (file && *file) {
            if (unlink(file) == 0) { presses++; break; }
            struct timespec until;
            clock_gettime(CLOCK_REALTIME, &until);
            until.tv_nsec += 50000000;
            if (until.tv_nsec >= 1000000000) { until.tv_sec++; until.tv_nsec -= 1000000000; }
            pthread_cond_timedwait(&changed, &lock, &until);
        } else
            pthread_cond_wait(&changed, &lock);
    }
    if (!stopped) presses--;
    pthread_mutex_unlock(&lock);
}
