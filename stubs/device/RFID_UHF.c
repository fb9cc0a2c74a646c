/* Stand-in for RFID_UHF.dll, the UHF RFID module's driver that 009's RFIDUHF wraps: every UHF_
 * function RFIDUHF imports, as Mono marshals them.
 *
 * The tags in the field are the lines of DEVICE_DIR/tags.txt (see device.h: one tag a line,
 * hex, EPC [TID [USER [ACCESS [KILL]]]], "-" for an empty bank), read at each command. What a
 * command does to a tag (writes, locks, a kill) is kept in memory for the life of the process,
 * per DEVICE_DIR and the tag's EPC in the file.
 * The module's battery is DEVICE_DIR/uhfbattery.txt: one line, its voltage in volts (e.g. 3.7);
 * a full battery (4.2 V) when the file is absent.
 *
 * UHF_Init keeps the window handle. UHF_Inventory posts 0x5001 to its handle once for each tag
 * in the field; each UHF_GetData after it returns the next tag's PC, EPC and CRC-16, and
 * UHF_InventoryStop drops what is left. UHF_Read/Write/Lock/Kill act on the first tag in the
 * field (or the first that the UHF_SetSelect mask matches, count in bits), check the password
 * and post 0x5002 to the command's hWnd when done: after a read UHF_GetData returns the words
 * read; after a failure it returns nothing and UHF_GetError names the cause. Region, power,
 * link profile, configuration, algorithm and interface are held and returned as last set.
 * UhfSwitchPower(on), the stand-in's own export, switches the module's power and posts 0x5010
 * (wParam pointing at an int, nonzero on) to the handle given to UHF_Init. */
#include "device.h"

int PostMessage(intptr_t hwnd, int msg, intptr_t wparam, intptr_t lparam);

#define WM_MSG_INVENTORY 0x5001
#define WM_MSG_ACCESS 0x5002
#define WM_MSG_POWER 0x5010

/* RFIDUHF.RFID_STATUS */
#define RFID_STATUS_OK 0
#define RFID_ERROR_FAILURE -9997
#define RFID_ERROR_INVALID_PARAMETER -9991
#define RFID_ERROR_NOT_INITIALIZED -9989
#define RFID_ERROR_RADIO_NOT_PRESENT -9983
/* RFIDUHF.RFIDErrorcode */
#define TAG_SUCCESS 1
#define TAG_MEMORYOVERRUN 3
#define TAG_MEMORYLOCKED 4
#define MAC_NOERROR 16
#define MAC_NOTAGREPLY 19
#define MAC_INVALIDPASSWD 20
#define MAC_ZEROKILLPASSWD 21
#define MAC_COMMANDFORMATERROR 23
/* RFIDUHF.RFIDLockPermission */
#define PERMISSION_ALWAYS_ACCESSIBLE 1
#define PERMISSION_SECURED_ACCESSIBLE 2
#define PERMISSION_ALWAYS_NOT_ACCESSIBLE 3
#define PERMISSION_NO_CHANGE 4

/* The structs of RFIDUHF, in its field order. */
typedef struct { uint32_t ch, start, step, region, div, plldacctl; int oemwrite; } RFIDFrequency;
typedef struct { uint32_t length, powerLevel, dwellTime, numberInventoryCycles, physicalRxPort, physicalTxPort, antennaSenseThreshold; } RFID_ANTENNA_PORT_CONFIG;
typedef struct { int opmode, powerstate; RFID_ANTENNA_PORT_CONFIG anpcfg; } RFID_Config;
typedef struct { uint32_t length, qValue, retryCount; int toggleTarget, repeatUntilNoTags; } FIXEDQ_PARMS;
typedef struct { uint32_t length, startQValue, minQValue, maxQValue, retryCount; int toggleTarget; uint32_t thresholdMultiplier; } DYNAMICQ_PARMS;
typedef struct { int algorithm; FIXEDQ_PARMS fixedQparam; DYNAMICQ_PARMS dynamicQparam; } RFID_Algorithm;
typedef struct { int bank; uint32_t offset, count; unsigned char mask[32]; int target, action; int selected, session, qtarget; } RFIDSelectParam;
typedef struct { intptr_t hWnd; int bank; unsigned char wlength, offset; uint32_t accpwd; } RFIDReadCmd;
typedef struct { intptr_t hWnd; int bank; unsigned char wlength, offset; uint16_t wdata[32]; uint32_t accpwd; } RFIDWriteCmd;
typedef struct { intptr_t hWnd; int lockkillpwd, lockaccesspwd, lockepc, locktid, lockuser; uint32_t accpwd; } RFIDLockCmd;
typedef struct { intptr_t hWnd; uint32_t killpwd; } RFIDKillCmd;
typedef struct { uint32_t major, minor, maintenance, release; } RFID_VERSION;

/* The module's settings, from these defaults. */
static int powered = 1, opened, error = MAC_NOERROR;
static intptr_t init_hwnd;
static int region, power_mode, interface_type, carrier;
static uint32_t power = 300, link_profile = 1, carrier_freq;
static RFID_Config config = { 1, 0, { sizeof(RFID_ANTENNA_PORT_CONFIG), 300, 2000, 8192, 0, 0, 1048575 } };
static RFID_Algorithm algorithm = { 1, { sizeof(FIXEDQ_PARMS), 4, 0, 1, 0 }, { sizeof(DYNAMICQ_PARMS), 4, 0, 15, 0, 1, 4 } };
static RFIDFrequency frequency;
static RFIDSelectParam selection;
static uint32_t oem_data[1024];
static uint32_t registers[0x10000];

/* What UHF_GetData hands out next: tags of the inventory, or the words of a read. */
#define MAX_DATA 256
static unsigned char data[MAX_DATA][260];
static int data_len[MAX_DATA], data_first, data_count;

static void data_clear(void) { data_first = data_count = 0; }

static void data_add(const unsigned char *bytes, int len)
{
    if (data_count == MAX_DATA) return;
    int i = (data_first + data_count++) % MAX_DATA;
    memcpy(data[i], bytes, len);
    data_len[i] = len;
}

/* A tag as the module knows it: its memory now, its locks and whether it was killed. */
#define MAX_TAGS 256
enum { AREA_KILL, AREA_ACCESS, AREA_EPC, AREA_TID, AREA_USER };
typedef struct {
    char dir[512];
    unsigned char key[64];
    int key_len, killed, lock[5];
    device_tag t;
} uhf_tag;
static uhf_tag known[MAX_TAGS];
static int known_count;

/* The tags in the field now, in file order, killed ones left out; returns how many. */
static int field_tags(uhf_tag **out, int max)
{
    static device_tag read[MAX_TAGS];
    const char *dir = getenv("DEVICE_DIR");
    if (!dir) dir = "";
    int n = device_tags(read, MAX_TAGS), count = 0;
    for (int i = 0; i < n && count < max; i++) {
        uhf_tag *k = NULL;
        for (int j = 0; j < known_count && !k; j++)
            if (!strcmp(known[j].dir, dir) && known[j].key_len == read[i].epc_len
                && !memcmp(known[j].key, read[i].epc, read[i].epc_len)) k = &known[j];
        if (!k) {
            if (known_count == MAX_TAGS) break;
            k = &known[known_count++];
            memset(k, 0, sizeof *k);
            snprintf(k->dir, sizeof k->dir, "%s", dir);
            memcpy(k->key, read[i].epc, read[i].epc_len);
            k->key_len = read[i].epc_len;
            k->t = read[i];
        }
        if (!k->killed) out[count++] = k;
    }
    return count;
}

/* The EPC-15 CRC-16 of Gen2 (CCITT polynomial, preset 0xFFFF, complemented). */
static uint16_t crc16(const unsigned char *p, int n)
{
    uint16_t crc = 0xFFFF;
    for (int i = 0; i < n; i++) {
        crc ^= (uint16_t)(p[i] << 8);
        for (int b = 0; b < 8; b++) crc = crc & 0x8000 ? (uint16_t)(crc << 1 ^ 0x1021) : (uint16_t)(crc << 1);
    }
    return (uint16_t)~crc;
}

/* PC word then EPC into out; returns its length. The PC's top 5 bits are the EPC's words. */
static int pc_epc(const uhf_tag *k, unsigned char *out)
{
    int words = k->t.epc_len / 2;
    out[0] = (unsigned char)(words << 3);
    out[1] = 0;
    memcpy(out + 2, k->t.epc, words * 2);
    return 2 + words * 2;
}

/* A memory bank as bytes (RESERVED: kill then access password; EPC: CRC, PC, EPC; TID; USER);
 * returns its length, -1 when the tag has no such bank. */
static int bank_image(const uhf_tag *k, int bank, unsigned char *out)
{
    const device_tag *t = &k->t;
    switch (bank) {
    case 0:
        for (int i = 0; i < 4; i++) {
            out[i] = (unsigned char)(t->kill >> (24 - 8 * i));
            out[4 + i] = (unsigned char)(t->access >> (24 - 8 * i));
        }
        return 8;
    case 1: {
        unsigned char pe[70];
        int n = pc_epc(k, pe);
        uint16_t crc = crc16(pe, n);
        out[0] = (unsigned char)(crc >> 8);
        out[1] = (unsigned char)crc;
        memcpy(out + 2, pe, 2);
        memcpy(out + 4, t->epc, sizeof t->epc);
        return 4 + (int)sizeof t->epc;
    }
    case 2: memcpy(out, t->tid, t->tid_len); return t->tid_len ? t->tid_len : -1;
    case 3: memcpy(out, t->user, t->user_len); return t->user_len ? t->user_len : -1;
    }
    return -1;
}

/* Writes a bank image back into the tag; the PC word sets the EPC's length. */
static void bank_store(uhf_tag *k, int bank, const unsigned char *in)
{
    device_tag *t = &k->t;
    switch (bank) {
    case 0:
        t->kill = (uint32_t)in[0] << 24 | in[1] << 16 | in[2] << 8 | in[3];
        t->access = (uint32_t)in[4] << 24 | in[5] << 16 | in[6] << 8 | in[7];
        break;
    case 1:
        memcpy(t->epc, in + 4, sizeof t->epc);
        t->epc_len = (in[2] >> 3) * 2;
        if (t->epc_len > (int)sizeof t->epc) t->epc_len = sizeof t->epc;
        break;
    case 2: memcpy(t->tid, in, t->tid_len); break;
    case 3: memcpy(t->user, in, t->user_len); break;
    }
}

/* The tag a command acts on: the first the selection matches (all when its count is 0). */
static uhf_tag *target_tag(void)
{
    uhf_tag *tags[MAX_TAGS];
    int n = field_tags(tags, MAX_TAGS);
    for (int i = 0; i < n; i++) {
        unsigned char image[300];
        int len = selection.count ? bank_image(tags[i], selection.bank, image) : 0, match = 1;
        if (len < 0 || selection.offset + selection.count > (uint32_t)len * 8 || selection.count > 256) continue;
        for (uint32_t b = 0; b < selection.count && match; b++) {
            uint32_t at = selection.offset + b;
            match = (image[at / 8] >> (7 - at % 8) & 1) == (selection.mask[b / 8] >> (7 - b % 8) & 1);
        }
        if (match) return tags[i];
    }
    return NULL;
}

/* The lock area of a bank's words: EPC, TID, USER, or in RESERVED the kill/access password. */
static int area_of(int bank, int word) { return bank == 0 ? (word < 2 ? AREA_KILL : AREA_ACCESS) : bank + 1; }

/* Finds the tag and checks the access password: the right one secures the tag, 0 leaves it open
 * (a tag with access password 0 is always secured), another one fails. */
static uhf_tag *access_tag(uint32_t accpwd, int *secured)
{
    uhf_tag *k = target_tag();
    if (!k) { error = MAC_NOTAGREPLY; return NULL; }
    if (accpwd != k->t.access && accpwd != 0) { error = MAC_INVALIDPASSWD; return NULL; }
    *secured = accpwd == k->t.access;
    return k;
}

/* Whether an area may be read (passwords) or written in this state. */
static int area_open(const uhf_tag *k, int area, int secured)
{
    int lock = k->lock[area];
    return lock != PERMISSION_ALWAYS_NOT_ACCESSIBLE && (lock != PERMISSION_SECURED_ACCESSIBLE || secured);
}

static void access_done(intptr_t hwnd, int code)
{
    error = code;
    PostMessage(hwnd, WM_MSG_ACCESS, 0, 0);
}

int UHF_GetError(void) { return error; }
int UHF_IsReady(void) { return opened; }

int UHF_Init(intptr_t hwnd)
{
    init_hwnd = hwnd;
    if (!powered) return RFID_ERROR_RADIO_NOT_PRESENT;
    opened = 1;
    return RFID_STATUS_OK;
}

int UHF_Close(void)
{
    opened = 0;
    data_clear();
    return RFID_STATUS_OK;
}

int UHF_GetData(unsigned char *out)
{
    if (!data_count) return 0;
    int i = data_first, len = data_len[i];
    memcpy(out, data[i], len);
    data_first = (data_first + 1) % MAX_DATA;
    data_count--;
    return len;
}

void UHF_Inventory(intptr_t hwnd)
{
    if (!opened) return;
    uhf_tag *tags[MAX_TAGS];
    int n = field_tags(tags, MAX_TAGS);
    data_clear();
    for (int i = 0; i < n; i++) {
        unsigned char rec[260];
        int len = pc_epc(tags[i], rec);
        uint16_t crc = crc16(rec, len);
        rec[len++] = (unsigned char)(crc >> 8);
        rec[len++] = (unsigned char)crc;
        data_add(rec, len);
        PostMessage(hwnd, WM_MSG_INVENTORY, 0, 0);
    }
}

void UHF_InventoryStop(void) { data_clear(); }

int UHF_Read(RFIDReadCmd *cmd)
{
    if (!opened) return RFID_ERROR_NOT_INITIALIZED;
    int secured;
    unsigned char image[300];
    uhf_tag *k = access_tag(cmd->accpwd, &secured);
    int len = k ? bank_image(k, cmd->bank, image) : 0;
    int words = cmd->wlength ? cmd->wlength : len / 2 - cmd->offset;
    data_clear();
    if (!k) access_done(cmd->hWnd, error);
    else if (len < 0) access_done(cmd->hWnd, MAC_COMMANDFORMATERROR);
    else if (words <= 0 || (cmd->offset + words) * 2 > len || words * 2 > 260) access_done(cmd->hWnd, TAG_MEMORYOVERRUN);
    else if (cmd->bank == 0 && (!area_open(k, area_of(0, cmd->offset), secured)
                                || !area_open(k, area_of(0, cmd->offset + words - 1), secured)))
        access_done(cmd->hWnd, TAG_MEMORYLOCKED);
    else {
        data_add(image + cmd->offset * 2, words * 2);
        access_done(cmd->hWnd, TAG_SUCCESS);
    }
    return RFID_STATUS_OK;
}

int UHF_Write(RFIDWriteCmd *cmd)
{
    if (!opened) return RFID_ERROR_NOT_INITIALIZED;
    int secured;
    unsigned char image[300];
    uhf_tag *k = access_tag(cmd->accpwd, &secured);
    int len = k ? bank_image(k, cmd->bank, image) : 0, words = cmd->wlength;
    data_clear();
    if (!k) { access_done(cmd->hWnd, error); return RFID_STATUS_OK; }
    if (len < 0) { access_done(cmd->hWnd, MAC_COMMANDFORMATERROR); return RFID_STATUS_OK; }
    if (words == 0 || words > 32 || (cmd->offset + words) * 2 > len) { access_done(cmd->hWnd, TAG_MEMORYOVERRUN); return RFID_STATUS_OK; }
    for (int w = cmd->offset; w < cmd->offset + words; w++)
        if (!area_open(k, area_of(cmd->bank, w), secured)) { access_done(cmd->hWnd, TAG_MEMORYLOCKED); return RFID_STATUS_OK; }
    for (int i = 0; i < words; i++) {
        image[(cmd->offset + i) * 2] = (unsigned char)(cmd->wdata[i] >> 8);
        image[(cmd->offset + i) * 2 + 1] = (unsigned char)cmd->wdata[i];
    }
    bank_store(k, cmd->bank, image);
    access_done(cmd->hWnd, TAG_SUCCESS);
    return RFID_STATUS_OK;
}

/* Lock needs the secured state; a permanent lock (ALWAYS_...) cannot be changed. */
int UHF_Lock(RFIDLockCmd *cmd)
{
    if (!opened) return RFID_ERROR_NOT_INITIALIZED;
    int secured, want[5] = { cmd->lockkillpwd, cmd->lockaccesspwd, cmd->lockepc, cmd->locktid, cmd->lockuser };
    uhf_tag *k = access_tag(cmd->accpwd, &secured);
    data_clear();
    if (!k) { access_done(cmd->hWnd, error); return RFID_STATUS_OK; }
    if (!secured) { access_done(cmd->hWnd, MAC_INVALIDPASSWD); return RFID_STATUS_OK; }
    for (int a = 0; a < 5; a++) {
        if (want[a] < 0 || want[a] > PERMISSION_NO_CHANGE) return RFID_ERROR_INVALID_PARAMETER;
        if (want[a] != PERMISSION_NO_CHANGE && want[a] != k->lock[a]
            && (k->lock[a] == PERMISSION_ALWAYS_ACCESSIBLE || k->lock[a] == PERMISSION_ALWAYS_NOT_ACCESSIBLE)) {
            access_done(cmd->hWnd, TAG_MEMORYLOCKED);
            return RFID_STATUS_OK;
        }
    }
    for (int a = 0; a < 5; a++)
        if (want[a] != PERMISSION_NO_CHANGE) k->lock[a] = want[a];
    access_done(cmd->hWnd, TAG_SUCCESS);
    return RFID_STATUS_OK;
}

/* A tag with kill password 0 cannot be killed; a killed tag leaves the field. */
int UHF_Kill(RFIDKillCmd *cmd)
{
    if (!opened) return RFID_ERROR_NOT_INITIALIZED;
    uhf_tag *k = target_tag();
    data_clear();
    if (!k) access_done(cmd->hWnd, MAC_NOTAGREPLY);
    else if (k->t.kill == 0) access_done(cmd->hWnd, MAC_ZEROKILLPASSWD);
    else if (cmd->killpwd != k->t.kill) access_done(cmd->hWnd, MAC_INVALIDPASSWD);
    else {
        k->killed = 1;
        access_done(cmd->hWnd, TAG_SUCCESS);
    }
    return RFID_STATUS_OK;
}

int UHF_SetSelect(RFIDSelectParam *param) { selection = *param; return RFID_STATUS_OK; }

int UHF_GetPowerMode(int *mode) { *mode = power_mode; return RFID_STATUS_OK; }
int UHF_SetPowerMode(int mode) { power_mode = mode; return RFID_STATUS_OK; }

int UHF_GetConfiguration(RFID_Config *c)
{
    config.powerstate = power_mode;
    config.anpcfg.powerLevel = power;
    *c = config;
    return RFID_STATUS_OK;
}

int UHF_SetConfiguration(RFID_Config *c)
{
    config = *c;
    power_mode = c->powerstate;
    power = c->anpcfg.powerLevel;
    return RFID_STATUS_OK;
}

int UHF_GetLinkProfile(uint32_t *p) { *p = link_profile; return RFID_STATUS_OK; }
int UHF_SetLinkProfile(uint32_t p) { link_profile = p; return RFID_STATUS_OK; }
int UHF_GetAlgorithm(RFID_Algorithm *a) { *a = algorithm; return RFID_STATUS_OK; }
int UHF_SetAlgorithm(RFID_Algorithm *a) { algorithm = *a; return RFID_STATUS_OK; }

/* RFIDRegion's channel plans: first channel and spacing in kHz, channels. */
static const uint32_t plans[12][3] = {
    { 917300, 600, 6 }, { 917300, 600, 6 }, { 910200, 200, 32 }, { 902750, 500, 50 },
    { 865700, 600, 4 }, { 916300, 1200, 4 }, { 916800, 1200, 4 }, { 920625, 250, 16 },
    { 920250, 500, 10 }, { 915250, 500, 25 }, { 919250, 500, 8 }, { 922250, 500, 12 }
};

int UHF_SetRegionFrequency(int r)
{
    if (r < 0 || r > 11) return RFID_ERROR_INVALID_PARAMETER;
    region = r;
    return RFID_STATUS_OK;
}

int UHF_GetRegionFrequency(void) { return region; }
int UHF_SetRegion(int r, int oemwrite) { return UHF_SetRegionFrequency(r); }

RFIDFrequency UHF_MakeRegionFrequency(int r)
{
    RFIDFrequency f = { 0 };
    if (r < 0 || r > 11) return f;
    f.ch = plans[r][2];
    f.start = plans[r][0];
    f.step = plans[r][1];
    f.region = (uint32_t)r;
    return f;
}

int UHF_SetFrequency(RFIDFrequency *f)
{
    if (f->region > 11) return RFID_ERROR_INVALID_PARAMETER;
    frequency = *f;
    region = (int)f->region;
    return RFID_STATUS_OK;
}

int UHF_MacReadOemData(uint32_t handle, uint32_t address, uint32_t *count, uint32_t *value)
{
    if (address >= 1024) return RFID_ERROR_INVALID_PARAMETER;
    *value = oem_data[address];
    *count = 1;
    return RFID_STATUS_OK;
}

int UHF_MacWriteOemData(uint32_t handle, uint32_t address, uint32_t *count, uint32_t *value)
{
    if (address >= 1024) return RFID_ERROR_INVALID_PARAMETER;
    oem_data[address] = *value;
    *count = 1;
    return RFID_STATUS_OK;
}

int UHF_MacReadRegister(uint32_t handle, uint16_t address, uint32_t *value) { *value = registers[address]; return RFID_STATUS_OK; }
int UHF_MacWriteRegister(uint32_t handle, uint16_t address, uint32_t value) { registers[address] = value; return RFID_STATUS_OK; }

int UHF_GetPower(uint32_t *level) { *level = power; return RFID_STATUS_OK; }
int UHF_SetPower(uint32_t level) { power = level; return RFID_STATUS_OK; }

int UHF_CarrierWaveOn(uint32_t freq, RFIDFrequency *f)
{
    if (!opened) return RFID_ERROR_NOT_INITIALIZED;
    carrier = 1;
    carrier_freq = freq;
    return RFID_STATUS_OK;
}

int UHF_CarrierWaveOff(void) { carrier = 0; return RFID_STATUS_OK; }
int UHF_SetInterface(int hwif) { interface_type = hwif; return RFID_STATUS_OK; }
int UHF_GetInterface(int *hwif) { *hwif = interface_type; return RFID_STATUS_OK; }

/* The battery's voltage from DEVICE_DIR/uhfbattery.txt, 4.2 (full) when absent; 0 unreadable. */
static float battery_volts(void)
{
    char line[64];
    if (!device_read_line("uhfbattery.txt", line, sizeof line)) return 4.2f;
    return strtof(line, NULL);
}

/* nADCValue is the 12-bit reading of half the voltage against a 3.3 V reference. */
int UHF_ReadBattery(uint32_t *adc, float *volts)
{
    float v = battery_volts();
    if (v <= 0) return RFID_ERROR_FAILURE;
    *volts = v;
    *adc = (uint32_t)(v / 2 / 3.3f * 4095 + 0.5f);
    return RFID_STATUS_OK;
}

/* BATTERY_STATUS: the quarter of 3.4 V .. 4.2 V the voltage is in, FULL from 4.2 V. */
int UHF_ReadBatteryStatus(int *step)
{
    float v = battery_volts();
    if (v <= 0) { *step = 0; return RFID_ERROR_FAILURE; }
    float part = (v - 3.4f) / 0.8f;
    *step = v >= 4.2f ? 5 : part <= 0.25f ? 1 : part <= 0.5f ? 2 : part <= 0.75f ? 3 : 4;
    return RFID_STATUS_OK;
}

int UHF_Version(RFID_VERSION *lib, RFID_VERSION *mac, char *dll)
{
    RFID_VERSION l = { 1, 0, 0, 0 }, m = { 2, 1, 0, 0 };
    *lib = l;
    *mac = m;
    if (dll) strcpy(dll, "RFID_UHF.dll stand-in 1.0.0");
    return 1;
}

/* The stand-in's own export: switches the module's power (on != 0) and tells the window given to
 * UHF_Init; switching it off closes the module. Returns whether a window was told. */
int UhfSwitchPower(int on)
{
    static int words[16];
    static int next;
    int *word = &words[next++ % 16];
    powered = *word = on != 0;
    if (!powered) UHF_Close();
    return init_hwnd ? PostMessage(init_hwnd, WM_MSG_POWER, (intptr_t)word, 0) : 0;
}
