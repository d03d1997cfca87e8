/* Stand-in for TalsaliaPowerMgmt.dll: keeps each peripheral's power state in memory; suspend and resets are only recorded. */
#include <pthread.h>
#include <stdio.h>
#include <stdlib.h>
#include <time.h>

#define POWER_ON 0
#define POWER_OFF 1
#define POWER_UNKNOWN 2
#define MAX_SLOTS 256

typedef struct { int peripheral, manufacturer, interfaceType, state; } Slot;

static Slot slots[MAX_SLOTS];
static int slotCount;
static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;

/* One line per call to the file named by STANDIN_LOG, or to stderr. */
static void record(const char *what)
{
    const char *path = getenv("STANDIN_LOG");
    FILE *f = (path && *path) ? fopen(path, "a") : NULL;
    fprintf(f ? f : stderr, "%ld TalsaliaPowerMgmt %s\n", (long)time(NULL), what);
    if (f) fclose(f);
}

static Slot *find(int peripheral, int manufacturer, int interfaceType, int create)
{
    for (int i = 0; i < slotCount; i++)
        if (slots[i].peripheral == peripheral && slots[i].manufacturer == manufacturer && slots[i].interfaceType == interfaceType)
            return &slots[i];
    if (!create || slotCount == MAX_SLOTS) return NULL;
    Slot *s = &slots[slotCount++];
    s->peripheral = peripheral; s->manufacturer = manufacturer; s->interfaceType = interfaceType; s->state = POWER_UNKNOWN;
    return s;
}

/* powerValue is a 4-byte BOOL: true powers the peripheral on. */
int SetPower(int peripheral, int manufacturer, int interfaceType, int powerValue)
{
    pthread_mutex_lock(&lock);
    Slot *s = find(peripheral, manufacturer, interfaceType, 1);
    if (s) s->state = powerValue ? POWER_ON : POWER_OFF;
    pthread_mutex_unlock(&lock);
    return s ? 0 : 1;
}

int GetPower(int peripheral, int manufacturer, int interfaceType, int *powerStatus)
{
    pthread_mutex_lock(&lock);
    Slot *s = find(peripheral, manufacturer, interfaceType, 0);
    if (powerStatus) *powerStatus = s ? s->state : POWER_UNKNOWN;
    pthread_mutex_unlock(&lock);
    return 0;
}

int Suspend(void) { record("Suspend"); return 0; }
int SoftReset(void) { record("SoftReset"); return 0; }
int HardReset(void) { record("HardReset"); return 0; }
int BootToBoost(void) { record("BootToBoost"); return 0; }
