/* Stand-in for Imager.dll, the 2D imager that ImagerNet wraps (its IMG_ imports): the imager's
 * camera, the decoder options, the centering window and IQ imaging. Options, decoder options
 * and the centering window are held from the defaults below and returned as last set; preview
 * start and stop are recorded, and Capture needs a running preview. Capture writes a blank
 * placeholder image (grey JPG or white BMP) at CAM_PARAMS' resolution and format into its
 * folder (CE path, the root when empty; backslashes become slashes, missing folders are made),
 * named by save mode: 0 the date and time (yyyyMMdd_HHmmss, _1, _2, ... when taken), 1 the file
 * name and the first free number (NAME0001), 2 the file name (replaced). IQ imaging, from Start
 * (with the window to tell) to Stop, looks every IQ_MS at the barcodes in front of it from the
 * first line of DEVICE_DIR/barcodes.txt on: each barcode of the IQ type (AZTEC or CODE39) has a
 * blank IQ image (BMP, IQ_WIDTH x IQ_HEIGHT) saved by IQ_PARAMS' folder, save mode and name as
 * above, is kept for IMG_IQGetData, and WM_IQ_DATA is posted to the window; other barcodes are
 * passed over.
 * DEVICE_DIR files:
 *   barcodes.txt  one barcode a line: the type's name (AZTEC, CODE39, EAN13, ...), a space, the
 *                 data */
#include "device.h"
#include <pthread.h>
#include <strings.h>
#include <sys/stat.h>
#include <time.h>
#include <unistd.h>

int PostMessage(intptr_t, int, intptr_t, intptr_t);

#define WM_IQ_DATA 0x817C
#define IQ_MS 200
#define IQ_WIDTH 320
#define IQ_HEIGHT 240
#define MAX_PATH 260

/* The structs as ImagerNet lays them out (strings are UTF-8 in MAX_PATH bytes). */
typedef struct {
    int nSaveFormat, nJpegQuality, nResolution;
    char szSaveFolder[MAX_PATH];
    int nSaveMode;
    char szFileName[MAX_PATH];
} CAM_PARAMS;
typedef struct { int left, top, right, bottom; } RECT_PARAM;
typedef struct {
    int nDecodeMode, nLinearRange, nPrintWeight, nMaxDecode, nMaxSearch, bVideoReverse;
} DECOPTION_PARAMS;
typedef struct {
    int nIQType;
    char szSaveFolder[MAX_PATH];
    int nSaveMode;
    char szFileName[MAX_PATH];
} IQ_PARAMS;

static CAM_PARAMS cam = { 0, 80, 0, "\\My Documents\\My Pictures", 0, "IMAGE" };
static RECT_PARAM centering = { 336, 200, 416, 280 };
static DECOPTION_PARAMS decoption = { 0, 4, 4, 800, 800, 0 };
static IQ_PARAMS iq = { 1, "\\My Documents\\My Pictures", 0, "IQIMAGE" };
static const char *iq_types[] = { "AZTEC", "CODE39" };

static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
static int previewing, imaging, session, next_barcode;
static intptr_t iq_wnd;
static char iq_data[8192];

/* IMG_Get<F>/IMG_Set<F> of a held settings struct. */
#define GET_SET(get, set, type, held) \
    int get(type *p) \
    { \
        if (!p) return 0; \
        pthread_mutex_lock(&lock); *p = held; pthread_mutex_unlock(&lock); \
        return 1; \
    } \
    int set(const type *p) \
    { \
        if (!p) return 0; \
        pthread_mutex_lock(&lock); held = *p; pthread_mutex_unlock(&lock); \
        return 1; \
    }

GET_SET(IMG_CAMGetOption, IMG_CAMSetOption, CAM_PARAMS, cam)
GET_SET(IMG_GetCenteringWindow, IMG_SetCenteringWindow, RECT_PARAM, centering)
GET_SET(IMG_GetDecOption, IMG_SetDecOption, DECOPTION_PARAMS, decoption)
GET_SET(IMG_IQGetOption, IMG_IQSetOption, IQ_PARAMS, iq)

static int exists(const char *path)
{
    struct stat st;
    return stat(path, &st) == 0;
}

/* Saves a blank w x h image (ext "JPG" or "BMP") into the CE folder, named by save mode; 0 when
 * it cannot be written. */
static int save_image(const char *folder, int mode, const char *name, const char *ext, int w, int h)
{
    char dir[MAX_PATH * 2], path[MAX_PATH * 3], stamp[32];
    device_path(*folder ? folder : "\\", dir, sizeof dir);
    size_t len = strlen(dir);
    while (len > 1 && dir[len - 1] == '/') dir[--len] = 0;
    device_make_dirs(dir);
    time_t now = time(NULL);
    strftime(stamp, sizeof stamp, "%Y%m%d_%H%M%S", localtime(&now));
    for (int n = 0;; n++) {
        if (mode == 0 && n == 0) snprintf(path, sizeof path, "%s/%s.%s", dir, stamp, ext);
        else if (mode == 0) snprintf(path, sizeof path, "%s/%s_%d.%s", dir, stamp, n, ext);
        else if (mode == 1) snprintf(path, sizeof path, "%s/%s%04d.%s", dir, name, n + 1, ext);
        else snprintf(path, sizeof path, "%s/%s.%s", dir, name, ext);
        if (mode == 2 || !exists(path)) break;
    }
    FILE *f = fopen(path, "wb");
    if (!f) { fprintf(stderr, "Imager: cannot write %s\n", path); return 0; }
    if (!strcmp(ext, "JPG")) device_write_jpg(f, w, h);
    else device_write_bmp(f, w, h);
    return fclose(f) == 0;
}

int IMG_CAMPreviewStart(void)
{
    pthread_mutex_lock(&lock);
    previewing = 1;
    pthread_mutex_unlock(&lock);
    return 1;
}

int IMG_CAMPreviewStop(void)
{
    pthread_mutex_lock(&lock);
    int was = previewing;
    previewing = 0;
    pthread_mutex_unlock(&lock);
    return was;
}

int IMG_CAMCapture(void)
{
    static const int sizes[][2] = { { 640, 480 }, { 320, 240 }, { 160, 120 } };
    pthread_mutex_lock(&lock);
    CAM_PARAMS p = cam;
    int ok = previewing && p.nResolution >= 0 && p.nResolution <= 2;
    pthread_mutex_unlock(&lock);
    return ok && save_image(p.szSaveFolder, p.nSaveMode, p.szFileName,
                            p.nSaveFormat == 0 ? "JPG" : "BMP",
                            sizes[p.nResolution][0], sizes[p.nResolution][1]);
}

/* Posts WM_IQ_DATA to the window, from a thread of its own: the imaging thread never enters
 * the runtime, so a process that ends while imaging runs is not held up by it. */
static void *deliver(void *wnd)
{
    PostMessage((intptr_t)wnd, WM_IQ_DATA, 0, 0);
    return NULL;
}

/* IQ imaging of session id: every IQ_MS, the next barcode of the IQ type, until stopped. */
static void *iq_imaging(void *arg)
{
    int id = (int)(intptr_t)arg;
    for (;;) {
        usleep(IQ_MS * 1000);
        char type[256], data[8192];
        int found = 0;
        pthread_mutex_lock(&lock);
        if (!imaging || id != session) { pthread_mutex_unlock(&lock); return NULL; }
        IQ_PARAMS p = iq;
        intptr_t wnd = iq_wnd;
        const char *want = p.nIQType == 0 ? iq_types[0] : iq_types[1];
        while (!found && device_barcode(next_barcode, type, sizeof type, data, sizeof data)) {
            next_barcode++;
            found = !strcasecmp(type, want);
        }
        pthread_mutex_unlock(&lock);
        if (!found) continue;
        if (!save_image(p.szSaveFolder, p.nSaveMode, p.szFileName, "BMP", IQ_WIDTH, IQ_HEIGHT))
            continue;
        pthread_mutex_lock(&lock);
        if (imaging && id == session) {
            pthread_t thread;
            snprintf(iq_data, sizeof iq_data, "%s", data);
            if (pthread_create(&thread, NULL, deliver, (void *)wnd) == 0) pthread_detach(thread);
        }
        pthread_mutex_unlock(&lock);
    }
}

int IMG_IQImagingStart(intptr_t hWnd)
{
    pthread_t thread;
    pthread_mutex_lock(&lock);
    imaging = 1;
    iq_wnd = hWnd;
    next_barcode = 0;
    int ok = pthread_create(&thread, NULL, iq_imaging, (void *)(intptr_t)++session) == 0;
    if (ok) pthread_detach(thread);
    else imaging = 0;
    pthread_mutex_unlock(&lock);
    return ok;
}

int IMG_IQImagingStop(void)
{
    pthread_mutex_lock(&lock);
    int was = imaging;
    imaging = 0;
    pthread_mutex_unlock(&lock);
    return was;
}

/* The data of the last barcode IQ imaging delivered. */
int IMG_IQGetData(char *data)
{
    pthread_mutex_lock(&lock);
    snprintf(data, 8192, "%s", iq_data);
    pthread_mutex_unlock(&lock);
    return 1;
}
