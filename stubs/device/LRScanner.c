/* Stand-in for LRScanner.dll, the scanner library that 006_LRScannerNet wraps: every LRSCAN_
 * function LRScanner.cs imports. Structs arrive as arrays of 4-byte ints (a bool field is a
 * 4-byte BOOL); each settings set is held from the defaults below and returned as last set.
 * Read starts a decode on a short-lived thread; after DECODE_MS it takes the next unread line
 * of DEVICE_DIR/barcodes.txt whose symbology is enabled in DECODER (others are passed over),
 * keeps it for GetScanData and posts WM_SCAN_DATA to every message window (the library hands
 * over no handle). ReadCancel (or Close) stops a read not yet delivered; with no barcode left
 * nothing is delivered. Open starts over at the first line.
 * DEVICE_DIR files:
 *   barcodes.txt     one barcode a line: the type's name as BARCODE_TYPE spells it without
 *                    TYPE_ (CODE39, EAN13, QR, ...), a space, the data
 *   scan_device.txt  the device model as SCAN_DEVICE_TYPE spells it without DEVICE_; the
 *                    first model when absent, UNKNOWN when the name is no model */
#include "device.h"
#include <pthread.h>
#include <unistd.h>

int PostMessage(intptr_t, int, intptr_t, intptr_t);

#define WM_SCAN_DATA 0x815E
#define BROADCAST 0xFFFF
#define DECODE_MS 100

/* A settings set: the held values, from their defaults, and LRSCAN_Set<F>/LRSCAN_Get<F>. */
#define PARAMS(F, name, n, ...) \
    static int name[n] = { __VA_ARGS__ }; \
    int LRSCAN_Set##F(const int *p) { if (!p) return 0; memcpy(name, p, sizeof name); return 1; } \
    int LRSCAN_Get##F(int *p) { if (!p) return 0; memcpy(p, name, sizeof name); return 1; }

/* DECODER, in its field order: AUSPOST AZTEC BPO CANADAPOST CODABAR CODABLOCK CODE11 CODE39
 * CODE93 CODE128 DATAMATRIX DUTCHPOST UPCA UPCE EAN8 EAN13 GS1_COMPOSITE GS1_DATABAR INFOMAIL
 * INT25 JAPANPOST MATRIX2OF5 MAXICODE MSI PDF417 MICRO_PDF417 PLANET PLESSEY POSTNET QRCODE
 * STANDARD2OF5 SWEDENPOST TELEPEN TLC39 */
#define DECODER_DEFAULT 0, 1, 0, 0, 1, 0, 0, 1, 1, 1, 1, 0, 1, 1, 1, 1, 0, 1, 0, 1, \
                        0, 0, 0, 0, 1, 0, 0, 0, 0, 1, 0, 0, 0, 0
static const int decoder_default[34] = { DECODER_DEFAULT };
PARAMS(Symbology, decoder, 34, DECODER_DEFAULT)
/* bContinueMode bXmitAimID bVibrate b1DDecodeMode bCenterDecode nSound nTimeOut nSecurityLevel */
PARAMS(Option, option, 8, 0, 0, 0, 0, 0, 1, 10, 1)
PARAMS(CODABAR, codabar, 4, 1, 0, 0, 0)          /* bEnable bXSS bCDV bXCD */
PARAMS(CODABLOCK, codablock, 2, 0, 0)            /* bEnable bCodaBlock_F */
PARAMS(CODE11, code11, 3, 0, 1, 0)               /* bEnable bCDV bXCD */
PARAMS(CODE39, code39, 4, 1, 0, 0, 0)            /* bEnable bCDV bXCD bFullASCII */
PARAMS(CODE128, code128, 3, 1, 1, 0)             /* bEnable bGs1_128 bIsbt128 */
PARAMS(UPCA, upca, 5, 1, 1, 1, 0, 0)             /* bEnable bXNum bXCD bAddOn bUPCA_AS_EAN13 */
PARAMS(UPCE, upce, 4, 1, 0, 1, 0)                /* bEnable bXNum bXCD bUPCE_AS_UPCA */
PARAMS(EAN8, ean8, 3, 1, 1, 0)                   /* bEnable bXCD bEAN8_AS_EAN13 */
PARAMS(EAN13, ean13, 4, 1, 1, 0, 0)              /* bEnable bXCD bAddOn bISxN */
PARAMS(GS1COMPOSITE, gs1composite, 2, 0, 0)      /* bEnable bCC_C */
PARAMS(GS1DATABAR, gs1databar, 3, 1, 1, 1)       /* bEnable bGS1LIM bGS1EXP */
PARAMS(INT25, int25, 3, 1, 0, 1)                 /* bEnable bCDV bXCD */
PARAMS(MSI, msi, 3, 0, 1, 0)                     /* bEnable bCDV bXCD */
PARAMS(PLESSEY, plessey, 4, 0, 0, 1, 0)          /* bEnable bXSS bCDV bXCD */
PARAMS(POSTNET, postnet, 2, 0, 0)                /* bEnable bXCD */
PARAMS(STANDARD2OF5, standard2of5, 3, 0, 0, 1)   /* bEnable bCDV bXCD */
PARAMS(TELEPEN, telepen, 2, 0, 0)                /* bEnable bNumeric */

int LRSCAN_SetSymbologyAll(void)
{
    for (int i = 0; i < 34; i++) decoder[i] = 1;
    return 1;
}

int LRSCAN_SetSymbologyDefault(void)
{
    memcpy(decoder, decoder_default, sizeof decoder);
    return 1;
}

/* A barcode type's name (BARCODE_TYPE without TYPE_) and its DECODER flag. */
static const struct { const char *type; int flag; } symbologies[] = {
    { "AUSPOST", 0 }, { "AZTEC", 1 }, { "BPO", 2 }, { "CANADAPOST", 3 }, { "CODABAR", 4 },
    { "CODABLOCK_A", 5 }, { "CODABLOCK_F", 5 }, { "CODE11", 6 }, { "CODE39", 7 },
    { "CODE93", 8 }, { "CODE128", 9 }, { "GS1_128", 9 }, { "DATAMATRIX", 10 },
    { "DUTCHPOST", 11 }, { "UPCA", 12 }, { "UPCE", 13 }, { "EAN8", 14 }, { "EAN13", 15 },
    { "ISXN", 15 }, { "CC_AB", 16 }, { "CC_C", 16 }, { "GS1_DATABAR", 17 }, { "GS1_LIM", 17 },
    { "GS1_EXP", 17 }, { "INFOMAIL", 18 }, { "INT25", 19 }, { "JAPANPOST", 20 },
    { "MATRIX2OF5", 21 }, { "MAXICODE", 22 }, { "MSI", 23 }, { "PDF417", 24 },
    { "MICRO_PDF417", 25 }, { "PLANET", 26 }, { "PLESSEY", 27 }, { "POSTNET", 28 }, { "QR", 29 },
    { "STANDARD2OF5", 30 }, { "SWEDENPOST", 31 }, { "TELEPEN", 32 }, { "TLC39", 33 },
};

static int enabled(const char *type)
{
    for (size_t i = 0; i < sizeof symbologies / sizeof symbologies[0]; i++)
        if (!strcmp(symbologies[i].type, type)) return decoder[symbologies[i].flag];
    return 0;
}

static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
static int opened, pending, read_id, next_barcode;
static char scan_type[256], scan_data[8192];

int LRSCAN_Open(void)
{
    pthread_mutex_lock(&lock);
    opened = 1;
    pending = 0;
    next_barcode = 0;
    scan_type[0] = scan_data[0] = 0;
    pthread_mutex_unlock(&lock);
    return 1;
}

int LRSCAN_Close(void)
{
    pthread_mutex_lock(&lock);
    int was = opened;
    opened = pending = 0;
    pthread_mutex_unlock(&lock);
    return was;
}

/* The decode of read id: the next enabled barcode, unless the read was cancelled meanwhile. */
static void *decode(void *arg)
{
    int id = (int)(intptr_t)arg, found = 0;
    usleep(DECODE_MS * 1000);
    pthread_mutex_lock(&lock);
    if (pending && id == read_id) {
        pending = 0;
        char type[256], data[8192];
        while (!found && device_barcode(next_barcode, type, sizeof type, data, sizeof data)) {
            next_barcode++;
            if (enabled(type)) {
                strcpy(scan_type, type);
                strcpy(scan_data, data);
                found = 1;
            }
        }
    }
    pthread_mutex_unlock(&lock);
    if (found) PostMessage(BROADCAST, WM_SCAN_DATA, 0, 0);
    return NULL;
}

int LRSCAN_Read(void)
{
    pthread_t thread;
    pthread_mutex_lock(&lock);
    int ok = opened;
    if (ok) {
        pending = 1;
        ok = pthread_create(&thread, NULL, decode, (void *)(intptr_t)++read_id) == 0;
        if (ok) pthread_detach(thread);
        else pending = 0;
    }
    pthread_mutex_unlock(&lock);
    return ok;
}

int LRSCAN_ReadCancel(void)
{
    pthread_mutex_lock(&lock);
    int ok = opened;
    pending = 0;
    pthread_mutex_unlock(&lock);
    return ok;
}

/* The last barcode read: its type's name and its data. */
int LRSCAN_GetScanData(char *type, char *data)
{
    pthread_mutex_lock(&lock);
    int ok = opened && scan_type[0];
    if (ok) {
        snprintf(type, 256, "%s", scan_type);
        snprintf(data, 8192, "%s", scan_data);
    }
    pthread_mutex_unlock(&lock);
    return ok;
}

int LRSCAN_GetVersionInfo(char *version)
{
    snprintf(version, 2711, "LRScanner.dll : 1.0.0 (stand-in)");
    return 1;
}

static const char *models[] = {
    "M3SKY", "M3SKYSAM", "MM3", "M3ORANGE", "M3SMART_CE", "M3SMART_WM", "M3GREEN", "M3T",
    "M3POS", "M3ORANGEPLUS", "M3ORANGEPLUS_CE", "M3BLACK", "M3UL10_CE",
};

int LRSCAN_GetDeviceType(void)
{
    char line[256];
    if (!device_read_line("scan_device.txt", line, sizeof line)) return 0;
    for (int i = 0; i < (int)(sizeof models / sizeof models[0]); i++)
        if (!strcmp(models[i], line)) return i;
    return 13;
}
