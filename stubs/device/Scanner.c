/* Stands in for Scanner.dll, the scanner library that ScannerNet wraps (011_ScanTestNet,
 * 012_ScanTestVB): the scan engine's type and the symbology settings.
 *
 * DEVICE_DIR/engine.txt: one line, the engine's name as SCAN_ENGINE_TYPE spells it (IMAGER,
 * SE_955, SE955I, IT4000I, SAMSUNG_SE3500SSI, LEADTOOLS, INTERMEC); IT4000I when absent.
 *
 * The settings live in memory from the defaults below; each Get returns what was last Set.
 * A symbology's bEnable is its flag in DECODER, so both views agree. */
#include "device.h"

static const char *engines[] = { "IMAGER", "SE_955", "SE955I", "IT4000I", "SAMSUNG_SE3500SSI",
                                 "LEADTOOLS", "INTERMEC" };

int SCAN_GetEngineType(void)
{
    char line[64];
    if (device_read_line("engine.txt", line, sizeof line)) {
        line[strcspn(line, " \t")] = 0;
        for (int i = 0; i < (int)(sizeof engines / sizeof *engines); i++)
            if (!strcmp(line, engines[i])) return i;
    }
    return 3; /* IT4000I */
}

/* The 14 enable flags, in ScannerNet's DECODER order. */
typedef struct {
    int bUPCA, bUPCE, bEAN13, bEAN8, bCODE39, bCODE128, bCODE93, bCODE11, bCODE25, bCODABAR,
        bKOREAPOST, bMSI, bGS1, bTELEPEN;
} DECODER;
static const DECODER decoder_default = { 1, 1, 1, 1, 1, 1, 0, 0, 1, 1, 0, 0, 0, 0 };
static DECODER decoder = { 1, 1, 1, 1, 1, 1, 0, 0, 1, 1, 0, 0, 0, 0 };

int SCAN_SetSymbologyAll(void)
{
    int *flag = (int *)&decoder;
    for (size_t i = 0; i < sizeof decoder / sizeof(int); i++) flag[i] = 1;
    return 1;
}

int SCAN_SetSymbologyDefault(void)
{
    decoder = decoder_default;
    return 1;
}

int SCAN_SetSymbology(const DECODER *p) { decoder = *p; return 1; }
int SCAN_GetSymbology(DECODER *p) { *p = decoder; return 1; }

/* One symbology's parameter set: SCAN_Set<NAME>/SCAN_Get<NAME>; FLAG points at its enable flag
 * in DECODER (the struct's first field), or is NULL for a set without one. */
#define SETTING(NAME, FLAG, ...) \
    static NAME##_PARAMS NAME##_now = __VA_ARGS__; \
    int SCAN_Set##NAME(const NAME##_PARAMS *p) \
    { int *flag = FLAG; NAME##_now = *p; if (flag) *flag = *(const int *)p; return 1; } \
    int SCAN_Get##NAME(NAME##_PARAMS *p) \
    { int *flag = FLAG; *p = NAME##_now; if (flag) *(int *)p = *flag; return 1; }

typedef struct { int bEnable; } KOREAPOST_PARAMS;
SETTING(KOREAPOST, &decoder.bKOREAPOST, { 0 })

/* nCDV: 0 MOD 10, 1 MOD 10/10, 2 MOD 10/11. */
typedef struct { int bEnable, bXCD, nCDV, nMinLen, nMaxLen; } MSI_PARAMS;
SETTING(MSI, &decoder.bMSI, { 0, 0, 0, 4, 55 })

typedef struct {
    int bI2OF5, bS2OF5, bITF14, bMATRIX2OF5, bCHINAPOST, bINDUSTRY, bIATA, bCDV, bXCD,
        nMinLen, nMaxLen;
} CODE25_PARAMS;
SETTING(CODE25, NULL, { 1, 0, 0, 0, 0, 0, 0, 0, 1, 4, 80 })

/* nFormat: 0 STANDARD, 1 CODE32, 2 PZN, 3 TRIOPTIC, 4 FULL ASCII. */
typedef struct { int bEnable, bCDV, bXCD, nFormat, nMinLen, nMaxLen; } CODE39_PARAMS;
SETTING(CODE39, &decoder.bCODE39, { 1, 0, 0, 0, 2, 60 })

typedef struct { int bEnable, bXNum, bXCD, bAddOn, bUPCA_AS_EAN13; } UPCA_PARAMS;
SETTING(UPCA, &decoder.bUPCA, { 1, 0, 1, 0, 0 })

typedef struct { int bEnable, bXNum, bXCD, bUPCE_AS_UPCA; } UPCE_PARAMS;
SETTING(UPCE, &decoder.bUPCE, { 1, 0, 1, 0 })

typedef struct { int bEnable, bXCD, bAddOn, bISxN; } EAN13_PARAMS;
SETTING(EAN13, &decoder.bEAN13, { 1, 1, 0, 0 })

typedef struct { int bEnable, bXCD, bEAN8_AS_EAN13; } EAN8_PARAMS;
SETTING(EAN8, &decoder.bEAN8, { 1, 1, 0 })

typedef struct { int bEnable, bGs1_128, bIsbt128; } CODE128_PARAMS;
SETTING(CODE128, &decoder.bCODE128, { 1, 0, 0 })

typedef struct { int bEnable, nMinLen, nMaxLen; } CODE93_PARAMS;
SETTING(CODE93, &decoder.bCODE93, { 0, 4, 80 })

typedef struct { int bEnable, bCDV, bXCD; } CODE11_PARAMS;
SETTING(CODE11, &decoder.bCODE11, { 0, 0, 0 })

typedef struct { int bEnable, bXSS, bCDV, bXCD; } CODABAR_PARAMS;
SETTING(CODABAR, &decoder.bCODABAR, { 1, 0, 0, 0 })

typedef struct { int bEnable, bGS1LIM, bGS1EXP; } GS1_PARAMS;
SETTING(GS1, &decoder.bGS1, { 0, 0, 0 })

typedef struct { int bEnable, bNumeric; } TELEPEN_PARAMS;
SETTING(TELEPEN, &decoder.bTELEPEN, { 0, 0 })
