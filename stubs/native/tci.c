/* Stand-in for tci.dll (the older Upek TouchChip sensor): one reader; a grab takes the finger image named by a file "press" in UPEK_FINGER_DIR (an 8-bit BMP), centred in the sensor window. */
#include <pthread.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <unistd.h>

#define STERR_OK 0
#define STERR_BADPARAMETER -5
#define STERR_NOT_SUPPORTED -6
#define STERR_BAD_STATE -11
#define STERR_BUFFER_TOO_SMALL -20
#define STERR_NO_FINGER -25
#define STERR_LATENT_FINGERPRINT -28
#define XMAX 256
#define YMAX 360
#define MAX_NUM_READERS 5
#define MAX_BAD_PIX 50
#define SLEEP_MODE 1
#define IMAGING_MODE 2
#define TOTAL_SETTINGS 4
#define FIELD_LEN 64

typedef struct { int32_t numReaders; int32_t readers[MAX_NUM_READERS]; } ReaderList;
typedef struct { uint8_t sensorVersion; uint16_t imageWidth, imageHeight; } SensorDescr;
typedef struct {
    int32_t badRow[1];
    int32_t badCol;
    struct { uint16_t numBadPixels; struct { uint16_t x, y; } list[MAX_BAD_PIX]; } badPixels;
    struct { double gainRo, offsetRo, gainPix, offsetPix; } gainOffset;
    int32_t gradient[8];
} RepairData;

static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
static int initialized, opened, chipState = SLEEP_MODE, setting;
static int winX0, winY0, winW = XMAX, winH = YMAX;
static uint64_t lastGrab;
static char appField[FIELD_LEN], oemField[FIELD_LEN];

static int sensor_version(void)
{
    const char *v = getenv("UPEK_SENSOR_VERSION");
    return v && *v ? atoi(v) : 4;
}

static uint64_t fnv(const uint8_t *p, size_t n)
{
    uint64_t h = 1469598103934665603ULL;
    while (n--) h = (h ^ *p++) * 1099511628211ULL;
    return h;
}

static uint32_t le32(const uint8_t *p) { return p[0] | p[1] << 8 | p[2] << 16 | (uint32_t)p[3] << 24; }

/* Takes the press if there is one: 1 an image was laid into buf, 0 no finger. */
static int take_press(uint8_t *buf)
{
    char dir[512], path[1024], name[256];
    const char *env = getenv("UPEK_FINGER_DIR");
    snprintf(dir, sizeof dir, "%s", env && *env ? env : "fingers");
    snprintf(path, sizeof path, "%s/press", dir);
    FILE *f = fopen(path, "r");
    if (!f) return 0;
    size_t len = fread(name, 1, sizeof name - 1, f);
    fclose(f);
    while (len > 0 && (name[len - 1] == '\n' || name[len - 1] == '\r' || name[len - 1] == ' ')) len--;
    name[len] = 0;
    if (!len || unlink(path) != 0) return 0;
    snprintf(path, sizeof path, "%s/%s", dir, name);

    memset(buf, 255, (size_t)winW * winH);
    f = fopen(path, "rb");
    if (!f) return 0;
    uint8_t head[54];
    if (fread(head, 1, sizeof head, f) != sizeof head || head[0] != 'B' || head[1] != 'M' || head[28] != 8) { fclose(f); return 0; }
    int w = (int)le32(head + 18), h = (int)le32(head + 22), bottomUp = h > 0;
    if (!bottomUp) h = -h;
    long stride = (w + 3) / 4 * 4;
    uint8_t *row = malloc(stride);
    int ox = (winW - w) / 2, oy = (winH - h) / 2;
    for (int y = 0; row && y < h; y++) {
        if (fseek(f, le32(head + 10) + stride * (bottomUp ? h - 1 - y : y), SEEK_SET) != 0 || fread(row, 1, stride, f) != (size_t)stride) break;
        for (int x = 0; x < w; x++)
            if (x + ox >= 0 && x + ox < winW && y + oy >= 0 && y + oy < winH) buf[(y + oy) * winW + x + ox] = row[x];
    }
    free(row);
    fclose(f);
    return 1;
}

static int grab(uint8_t *buf, unsigned long long size, int detectFinger)
{
    pthread_mutex_lock(&lock);
    int rc = STERR_OK;
    if (!opened || chipState != IMAGING_MODE) rc = STERR_BAD_STATE;
    else if (!buf || size < (unsigned long long)winW * winH) rc = STERR_BUFFER_TOO_SMALL;
    else if (!take_press(buf)) {
        if (detectFinger) rc = STERR_NO_FINGER;
        else memset(buf, 255, (size_t)winW * winH);
    }
    if (rc == STERR_OK) lastGrab = fnv(buf, (size_t)winW * winH);
    pthread_mutex_unlock(&lock);
    return rc;
}

int STListReaders(ReaderList *list)
{
    if (!list) return STERR_BADPARAMETER;
    memset(list, 0, sizeof *list);
    list->numReaders = 1;
    return STERR_OK;
}

int STSelectReader(int reader) { return reader == 0 ? STERR_OK : STERR_BADPARAMETER; }

int STInitialize(void *fingerPresent, void *fingerLeft) { (void)fingerPresent; (void)fingerLeft; initialized = 1; return STERR_OK; }

int STOpen(SensorDescr *info)
{
    if (!initialized) return STERR_BAD_STATE;
    if (info) { info->sensorVersion = (uint8_t)sensor_version(); info->imageWidth = XMAX; info->imageHeight = YMAX; }
    opened = 1;
    chipState = IMAGING_MODE;
    return STERR_OK;
}

int STClose(void) { opened = 0; chipState = SLEEP_MODE; return STERR_OK; }

int STTerminate(void) { STClose(); initialized = 0; return STERR_OK; }

int STSetWindow(int x0, int y0, int x, int y, int dx, int dy)
{
    if (x0 < 0 || y0 < 0 || x <= 0 || y <= 0 || x0 + x > XMAX || y0 + y > YMAX || dx != 1 || dy != 1) return STERR_BADPARAMETER;
    pthread_mutex_lock(&lock);
    winX0 = x0; winY0 = y0; winW = x; winH = y;
    pthread_mutex_unlock(&lock);
    return STERR_OK;
}

int STGrab(uint8_t *buf, uint32_t size) { return grab(buf, size, 1); }
int STGrabBestSett(uint8_t *buf, uint32_t size) { return grab(buf, size, 1); }
int STGrabMosaic(uint8_t *buf, uint32_t size) { return grab(buf, size, 1); }
int STGrabNFD(uint8_t *buf, uint32_t size) { return grab(buf, size, 0); }
int STGrabBestSettNFD(uint8_t *buf, uint32_t size) { return grab(buf, size, 0); }

int STInitSensorPar(int set)
{
    if (set < 0 || set >= TOTAL_SETTINGS) return STERR_BADPARAMETER;
    setting = set;
    return STERR_OK;
}

int STGrabSelSett(uint8_t *buf, uint32_t size, int set)
{
    int rc = STInitSensorPar(set);
    return rc == STERR_OK ? grab(buf, size, 1) : rc;
}

int STGetBestSett(void) { return setting; }
int STGetCurrentSetting(void) { return setting; }
int STGetTotalSettings(void) { return TOTAL_SETTINGS; }

/* The share (0-100) of 8x8 blocks whose grey levels spread enough to show ridges. */
int STImageQuality(const uint8_t *buf, uint32_t size)
{
    if (!buf || size < (unsigned long long)winW * winH) return STERR_BUFFER_TOO_SMALL;
    int blocks = 0, covered = 0;
    for (int by = 0; by + 8 <= winH; by += 8)
        for (int bx = 0; bx + 8 <= winW; bx += 8, blocks++) {
            double sum = 0, sq = 0;
            for (int y = by; y < by + 8; y++)
                for (int x = bx; x < bx + 8; x++) { double v = buf[y * winW + x]; sum += v; sq += v * v; }
            if (sq / 64 - (sum / 64) * (sum / 64) >= 16 * 16) covered++;
        }
    return blocks ? covered * 100 / blocks : 0;
}

/* The same image twice is a print left on the sensor. */
int STCheckLatent(const uint8_t *buf, uint32_t size)
{
    if (!buf || size < (unsigned long long)winW * winH) return STERR_BUFFER_TOO_SMALL;
    return fnv(buf, (size_t)winW * winH) == lastGrab && lastGrab ? STERR_LATENT_FINGERPRINT : STERR_OK;
}

int STAuthentify(const uint8_t *algoId, const uint8_t *passPhrase) { (void)algoId; (void)passPhrase; return STERR_OK; }

int STGetTCIRevision(char *rev, char *desc, int descSize)
{
    if (rev) strcpy(rev, "1.0");
    if (desc && descSize > 0) snprintf(desc, descSize, "TouchChip stand-in");
    return STERR_OK;
}

int STResetDevice(void)
{
    pthread_mutex_lock(&lock);
    winX0 = winY0 = 0; winW = XMAX; winH = YMAX; setting = 0; lastGrab = 0;
    chipState = opened ? IMAGING_MODE : SLEEP_MODE;
    pthread_mutex_unlock(&lock);
    return STERR_OK;
}

int STQueryDevice(uint32_t *level)
{
    if (!level) return STERR_BADPARAMETER;
    *level = (uint32_t)sensor_version();
    return STERR_OK;
}

int STGetEntropy(void **entropy, int *size) { (void)entropy; (void)size; return STERR_NOT_SUPPORTED; }

int STGetChipState(void) { return chipState; }

int STSetChipState(int state)
{
    if (state != SLEEP_MODE && state != IMAGING_MODE) return STERR_BADPARAMETER;
    if (state == IMAGING_MODE && !opened) return STERR_BAD_STATE;
    chipState = state;
    return STERR_OK;
}

/* A sound sensor: no bad rows, columns or pixels, unit gain. */
int STSensorTest(RepairData *data)
{
    if (!data) return STERR_BADPARAMETER;
    memset(data, 0, sizeof *data);
    data->badRow[0] = -1;
    data->badCol = -1;
    data->gainOffset.gainRo = data->gainOffset.gainPix = 1.0;
    return STERR_OK;
}

static char *field(int flags) { return flags == 1 ? appField : flags == 2 ? oemField : NULL; }

int STReadOEMField(char *buffer, int flags)
{
    char *f = field(flags);
    if (!f || !buffer) return STERR_BADPARAMETER;
    memcpy(buffer, f, strlen(f) + 1);
    return STERR_OK;
}

int STWriteOEMField(const char *buffer, int flags)
{
    char *f = field(flags);
    if (!f || !buffer) return STERR_BADPARAMETER;
    snprintf(f, FIELD_LEN, "%s", buffer);
    return STERR_OK;
}
