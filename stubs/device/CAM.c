/* Stand-in for CAM.dll, the camera of the handheld (002_CamNet's CAM_ imports).
 * It senses which camera is fitted from DEVICE_DIR/camera.txt, first line:
 *     MODEL [SCANNER]
 * MODEL is a MODEL_TYPE name, with or without its MODEL_ or MODEL_TYPE_ prefix (UL10, M3,
 * BLACK_CE, ML2000, SKY, ...), or "none" for no camera (Open reports MODEL_UNKNOWN and fails);
 * SCANNER is OPTICON, SYMBOL, INTERMEC or HHP (GetScannerType). Absent file: "M3 OPTICON".
 * Everything else is held in memory from the defaults below: preview, flash, zoom,
 * brightness, contrast, sharpness, white balance, AF mode, quality, the option set, the save
 * folder and custom name, and the flags. Capture and CaptureEx write a blank placeholder image
 * (grey JPG or white BMP) of the set resolution and format into the save folder (CE path;
 * backslashes become slashes, missing folders are made), named by date and time
 * (yyyyMMdd_HHmmss), by serial (IMG_0001) or by the custom name, and post WM_SHOW_CAP_STATUS
 * with each stage to the window of CAM_RegisterMsgWnd. AutoFocus (preview on) posts
 * WM_STATUS_AF focusing, then focused. CamPowerResume (this stand-in's own export) is the
 * device waking: it posts WM_POWER_RESUME while CAM_RegisterPowerResume(1) is in force. */
#include "device.h"
#include <ctype.h>
#include <errno.h>
#include <sys/stat.h>
#include <time.h>

int PostMessage(intptr_t hwnd, int msg, intptr_t wparam, intptr_t lparam);

#define WM_STATUS_AF 0x1402
#define WM_POWER_RESUME 0x1404
#define WM_SHOW_CAP_STATUS 0x0405
#define AF_START 1
#define AF_FINISH 0
#define CAP_START 1
#define CAP_TRANSFORM 2
#define CAP_SAVE 8
#define CAP_END 16
#define CAP_MAKEJPEG 64
#define CAP_ERROR 256
#define MODEL_UNKNOWN 11
#define PATH_MAX_CHARS 260

typedef struct {
    int nResolution, nSaveFormat, nJpegQuality, nNamePrefix, nImgEffect, nImgbalance,
        nImgRotatesave, nImgRotateview;
} CAMERA_OPTION;

/* ExifInfo's CharSet.Auto strings: Mono lays them out as 21 one-byte characters each. */
typedef struct { char TitleName[21], Make[21], Model[21]; } ExifInfo;

static CAMERA_OPTION option = { 1, 1, 2, 0, 0, 0, 0, 0 }; /* 640x480, JPG, high, date */
static char save_folder[PATH_MAX_CHARS] = "\\My Documents\\My Pictures";
static char save_name[PATH_MAX_CHARS] = "";
static char last_path[PATH_MAX_CHARS * 2] = "";
static int opened, previewing, flash, zoom, brightness = 2, contrast = 2, sharpness = 2;
static int af_mode, auto_af, shutter_sound = 1, exif = 1, exif_gps, date_time, histo_equal;
static int serial, power_resume;
static intptr_t msg_wnd;

static const struct { const char *name; int value; } models[] = {
    { "GREEN_13M", 0 }, { "GREEN", 1 }, { "T", 2 }, { "POS", 3 }, { "SMART", 4 },
    { "ORANGE_CE", 5 }, { "UL10", 6 }, { "BLACK_CE", 7 }, { "UL10_QVGA", 8 },
    { "BLACK_QVGA", 9 }, { "ORANGE_CE_VGA", 10 }, { "UNKNOWN", 11 }, { "NONE", 11 },
    { "JELI", 12 }, { "M2GJ", 13 }, { "OV798", 14 }, { "SKY", 15 }, { "ML2000", 16 },
    { "ML2000P", 17 }, { "ML3000", 18 }, { "ML4000", 19 }, { "M3", 7 },
};
static const char *scanners[] = { "OPTICON", "SYMBOL", "INTERMEC", "HHP" };

/* The camera.txt word at index (0 model, 1 scanner), upper-cased; def when absent. */
static void camera_word(int index, const char *def, char *out, size_t size)
{
    char line[256];
    snprintf(out, size, "%s", def);
    if (!device_read_line("camera.txt", line, sizeof line)) return;
    char *w = strtok(line, " \t");
    for (int i = 0; w && i < index; i++) w = strtok(NULL, " \t");
    if (!w) return;
    snprintf(out, size, "%s", w);
    for (char *p = out; *p; p++) *p = (char)toupper((unsigned char)*p);
}

static int model(void)
{
    char name[64];
    camera_word(0, "M3", name, sizeof name);
    const char *n = name;
    if (!strncmp(n, "MODEL_TYPE_", 11)) n += 11;
    else if (!strncmp(n, "MODEL_", 6)) n += 6;
    for (size_t i = 0; i < sizeof models / sizeof models[0]; i++)
        if (!strcmp(n, models[i].name)) return models[i].value;
    return MODEL_UNKNOWN;
}

static void post_status(int msg, int status)
{
    if (msg_wnd) PostMessage(msg_wnd, msg, status, 0);
}

/* Pixel size of a resolution code (Cam.OPTION_RESOLUTION_*); 0 for an unknown code. */
static int resolution(int code, int *w, int *h)
{
    static const int sizes[][2] = { { 1280, 1024 }, { 640, 480 }, { 320, 240 }, { 0, 0 },
                                    { 1600, 1200 }, { 2048, 1536 }, { 2560, 1920 } };
    if (code < 0 || code > 6 || !sizes[code][0]) return 0;
    *w = sizes[code][0];
    *h = sizes[code][1];
    return 1;
}

static void put16(FILE *f, int v) { fputc(v >> 8 & 255, f); fputc(v & 255, f); }
static void le16(unsigned char *p, uint32_t v) { p[0] = v & 255; p[1] = v >> 8 & 255; }
static void le32(unsigned char *p, uint32_t v) { le16(p, v & 0xFFFF); le16(p + 2, v >> 16); }


static int exists(const char *ce)
{
    char p[PATH_MAX_CHARS * 2];
    struct stat st;
    device_path(ce, p, sizeof p);
    return stat(p, &st) == 0;
}

/* Takes the picture into folder, named by the date, the serial or name (custom); the saved
 * path, CE style, goes to last_path. Posts each stage. */
static int capture(const char *folder, int by_serial, const char *name)
{
    int w, h, jpg = option.nSaveFormat == 1;
    char sep = strchr(folder, '/') && !strchr(folder, '\\') ? '/' : '\\';
    char file[PATH_MAX_CHARS], path[PATH_MAX_CHARS * 2], local[PATH_MAX_CHARS * 2];
    if (!opened || !resolution(option.nResolution, &w, &h)) return 0;
    post_status(WM_SHOW_CAP_STATUS, CAP_START);
    if (name && *name) {
        const char *dot = strrchr(name, '.');
        if (dot && !strcasecmp(dot, ".bmp")) jpg = 0;
        else if (dot && !strcasecmp(dot, ".jpg")) jpg = 1;
        snprintf(file, sizeof file, "%s%s", name, dot ? "" : jpg ? ".jpg" : ".bmp");
    }
    for (int n = 0; !(name && *name); n++) {
        if (by_serial) snprintf(file, sizeof file, "IMG_%04d.%s", ++serial, jpg ? "jpg" : "bmp");
        else {
            char stamp[32];
            time_t t = time(NULL);
            strftime(stamp, sizeof stamp, "%Y%m%d_%H%M%S", localtime(&t));
            if (n) snprintf(file, sizeof file, "%s_%d.%s", stamp, n, jpg ? "jpg" : "bmp");
            else snprintf(file, sizeof file, "%s.%s", stamp, jpg ? "jpg" : "bmp");
        }
        snprintf(path, sizeof path, "%s%s%s", folder, *folder ? (char[]){ sep, 0 } : "", file);
        if (!exists(path)) break;
    }
    snprintf(path, sizeof path, "%s%s%s", folder, *folder ? (char[]){ sep, 0 } : "", file);
    post_status(WM_SHOW_CAP_STATUS, CAP_TRANSFORM);
    if (jpg) post_status(WM_SHOW_CAP_STATUS, CAP_MAKEJPEG);
    device_path(folder, local, sizeof local);
    if (*local) device_make_dirs(local);
    device_path(path, local, sizeof local);
    FILE *f = fopen(local, "wb");
    int ok = f && (jpg ? device_write_jpg(f, w, h) : device_write_bmp(f, w, h));
    if (f && fclose(f)) ok = 0;
    if (!ok) {
        fprintf(stderr, "CAM: cannot write %s: %s\n", local, strerror(errno));
        post_status(WM_SHOW_CAP_STATUS, CAP_ERROR);
        return 0;
    }
    snprintf(last_path, sizeof last_path, "%s", path);
    post_status(WM_SHOW_CAP_STATUS, CAP_SAVE);
    post_status(WM_SHOW_CAP_STATUS, CAP_END);
    return 1;
}

int CAM_Open(intptr_t hMainWnd, intptr_t hPreviewWnd)
{
    int m = model();
    opened = m != MODEL_UNKNOWN;
    return m;
}

int CAM_OpenEx(intptr_t hWnd, int mode, int video)
{
    opened = model() != MODEL_UNKNOWN;
    return opened;
}

int CAM_GetModelType(void) { return model(); }

int CAM_Close(void)
{
    int was = opened;
    opened = previewing = 0;
    return was;
}

void CAM_RegisterMsgWnd(intptr_t hWnd) { msg_wnd = hWnd; }

int CAM_RegisterPowerResume(int bRegister)
{
    power_resume = bRegister;
    return 1;
}

int CamPowerResume(void)
{
    if (!power_resume || !msg_wnd) return 0;
    return PostMessage(msg_wnd, WM_POWER_RESUME, 0, 0);
}

int CAM_PreviewStart(void)
{
    if (!opened) return 0;
    previewing = 1;
    return 1;
}

int CAM_PreviewStop(void)
{
    if (!opened) return 0;
    previewing = 0;
    return 1;
}

int CAM_Capture(const char *strInPath)
{
    return capture(strInPath && *strInPath ? strInPath : save_folder,
                   option.nNamePrefix == 1, NULL);
}

int CAM_CaptureEx(int type, int bAutoInit, uint16_t *strPath)
{
    if ((type == 1 && !*save_name) || !capture(save_folder, 0, type == 1 ? save_name : NULL))
        return 0;
    if (!bAutoInit) previewing = 0;
    int i = 0;
    for (; last_path[i] && i < PATH_MAX_CHARS - 1; i++) strPath[i] = (unsigned char)last_path[i];
    strPath[i] = 0;
    return 1;
}

int CAM_GetLastSaveFilePath(unsigned char *strFilePath)
{
    if (!*last_path) return 1;
    int i = 0;
    for (; last_path[i] && i < 129; i++) le16(strFilePath + 2 * i, (unsigned char)last_path[i]);
    le16(strFilePath + 2 * i, 0);
    return 0;
}

int CAM_FlashOn(void) { flash = 1; return 1; }
int CAM_FlashOff(void) { flash = 0; return 1; }
int CAM_AlwaysFlash(int bOn) { flash = bOn != 0; return 1; }
int CAM_GetFlashState(void) { return flash; }

/* Zoom steps 0 (1.0x) to 3 (2.5x). */
int CAM_Zoom(int nZoom)
{
    if (nZoom < 0 || nZoom > 3) return 0;
    zoom = nZoom;
    return 1;
}
int CAM_GetZoom(void) { return zoom; }

/* Brightness, contrast and sharpness run 0 to 5. */
static int set_level(int *level, int value)
{
    if (value < 0 || value > 5) return 0;
    *level = value;
    return 1;
}
int CAM_Brightness(int n) { return set_level(&brightness, n); }
int CAM_GetBrightness(void) { return brightness; }
int CAM_SetContrast(int n) { return set_level(&contrast, n); }
int CAM_GetContrast(void) { return contrast; }
int CAM_SetSharpness(int n) { return set_level(&sharpness, n); }
int CAM_GetSharpness(void) { return sharpness; }

/* White balance (WHITE_BALANCE, 0 to 4) is the option set's nImgbalance. */
int CAM_SetWhiteBalance(int wb)
{
    if (wb < 0 || wb > 4) return 0;
    option.nImgbalance = wb;
    return 1;
}
int CAM_GetWhiteBalance(void) { return option.nImgbalance; }

/* Quality 0 low, 1 normal, 2 high is the option set's nJpegQuality. */
int CAM_SetQuality(int n)
{
    if (n < 0 || n > 2) return 0;
    option.nJpegQuality = n;
    return 1;
}
int CAM_GetQuality(void) { return option.nJpegQuality; }

int CAM_SetAfMode(int mode)
{
    if (mode < 0 || mode > 1) return 0;
    af_mode = mode;
    return 1;
}
int CAM_GetAfMode(void) { return af_mode; }

int CAM_SetCameraOption(CAMERA_OPTION *o, const char *strSaveFolder)
{
    int w, h;
    if (!resolution(o->nResolution, &w, &h) || (o->nSaveFormat & ~1) || (o->nNamePrefix & ~1))
        return 0;
    option = *o;
    if (strSaveFolder) snprintf(save_folder, sizeof save_folder, "%s", strSaveFolder);
    return 1;
}

int CAM_GetCameraOption(CAMERA_OPTION *o, char *strSaveFolder)
{
    *o = option;
    if (strSaveFolder) snprintf(strSaveFolder, PATH_MAX_CHARS, "%s", save_folder);
    return 1;
}

int CAM_SetRegCapturePath(const char *strPath, const char *strName)
{
    snprintf(save_folder, sizeof save_folder, "%s", strPath ? strPath : "");
    snprintf(save_name, sizeof save_name, "%s", strName ? strName : "");
    return 1;
}

int CAM_GetRegCapturePathEx(char *strPath, char *strName)
{
    snprintf(strPath, PATH_MAX_CHARS, "%s", save_folder);
    snprintf(strName, PATH_MAX_CHARS, "%s", save_name);
    return 1;
}

int CAM_AutoFocus(void)
{
    if (!previewing) return 0;
    post_status(WM_STATUS_AF, AF_START);
    post_status(WM_STATUS_AF, AF_FINISH);
    return 1;
}

int CAM_EnableAutoAF(int bEnable) { auto_af = bEnable != 0; return 1; }
int CAM_EnableShutterSound(int bEnable) { shutter_sound = bEnable != 0; return 1; }
int CAM_UseGPSExifData(int bUse) { exif_gps = bUse != 0; return 1; }
int CAM_GetRegExifEnable(void) { return exif; }
int CAM_GetRegExifGpsEnable(void) { return exif_gps; }
int CAM_SetInsertDateTimeEnable(int bEnable) { date_time = bEnable != 0; return 1; }
int CAM_GetRegInsertDateTimeEnable(void) { return date_time; }
int CAM_GetHistoEqual(void) { return histo_equal; }

/* Builders of unknown size: the strings stay under 16 characters, StringBuilder's default.
 * The release is the date this stand-in was built; the pixels, the set resolution. */
int CAM_GetVersion(char *strDllVersion, char *strReleaseDate, char *strPixels)
{
    int w = 0, h = 0;
    resolution(option.nResolution, &w, &h);
    strcpy(strDllVersion, "1.0.0");
    if (strReleaseDate) strcpy(strReleaseDate, __DATE__);
    if (strPixels) snprintf(strPixels, 16, "%dX%d", w, h);
    return 1;
}

int CAM_GetScannerType(void)
{
    char name[32];
    camera_word(1, "OPTICON", name, sizeof name);
    for (int i = 0; i < 4; i++)
        if (!strcmp(name, scanners[i])) return i;
    return 0;
}

/* The preview frame: 16 bits a pixel of the set resolution while the preview runs. */
uint32_t CAM_GetBufferSize(void)
{
    int w, h;
    if (!previewing || !resolution(option.nResolution, &w, &h)) return 0;
    return (uint32_t)w * (uint32_t)h * 2;
}

void CAM_RawData(unsigned char *data)
{
    uint32_t size = CAM_GetBufferSize();
    if (data && size) memset(data, 0x80, size);
}

/* Writes an EXIF block (ImageDescription = title, Make, Model) after the JPEG's start,
 * replacing an EXIF block already there. */
int CAM_InsertExifInformation(const char *FileName, ExifInfo e)
{
    char local[PATH_MAX_CHARS * 2], tmp[PATH_MAX_CHARS * 2 + 8];
    device_path(FileName, local, sizeof local);
    FILE *f = fopen(local, "rb");
    if (!f) return 0;
    fseek(f, 0, SEEK_END);
    long size = ftell(f);
    fseek(f, 0, SEEK_SET);
    unsigned char *jpg = malloc(size > 4 ? size : 4);
    size_t got = fread(jpg, 1, size, f);
    fclose(f);
    if ((long)got != size || size < 4 || jpg[0] != 0xFF || jpg[1] != 0xD8) { free(jpg); return 0; }
    long rest = 2;
    if (jpg[2] == 0xFF && jpg[3] == 0xE1 && size > 10 && !memcmp(jpg + 6, "Exif", 4)
        && 4 + (jpg[4] << 8 | jpg[5]) <= size)
        rest = 4 + (jpg[4] << 8 | jpg[5]);

    const char *fields[3] = { e.TitleName, e.Make, e.Model };
    unsigned char tiff[8 + 2 + 3 * 12 + 4 + 3 * 22] = { 'I', 'I', 42, 0, 8, 0, 0, 0, 3, 0 };
    uint32_t data = 8 + 2 + 3 * 12 + 4, tag = 0x010E;
    for (int i = 0; i < 3; i++, tag++) {
        unsigned char *entry = tiff + 10 + 12 * i;
        int n = 0;
        while (n < 21 && fields[i][n]) {
            tiff[data + n] = (unsigned char)fields[i][n];
            n++;
        }
        tiff[data + n++] = 0;
        le16(entry, tag);
        le16(entry + 2, 2);
        le32(entry + 4, (uint32_t)n);
        if (n <= 4) { memcpy(entry + 8, tiff + data, n); memset(tiff + data, 0, n); }
        else { le32(entry + 8, data); data += n; }
    }
    snprintf(tmp, sizeof tmp, "%s.exif", local);
    f = fopen(tmp, "wb");
    if (!f) { free(jpg); return 0; }
    fwrite(jpg, 1, 2, f);
    fputc(0xFF, f); fputc(0xE1, f); put16(f, (int)(2 + 6 + data));
    fwrite("Exif\0\0", 1, 6, f);
    fwrite(tiff, 1, data, f);
    fwrite(jpg + rest, 1, size - rest, f);
    int ok = !ferror(f);
    if (fclose(f)) ok = 0;
    free(jpg);
    if (!ok || rename(tmp, local)) { remove(tmp); return 0; }
    return 1;
}
