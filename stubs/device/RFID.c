/* Stand-in for RFID.dll, the HF (13.56 MHz) / LF (125 kHz) reader library that RFIDNet wraps:
 * every RFID_ function RFIDNet imports. Each output buffer comes with its size.
 * Open powers the reader on and takes its radio from DEVICE_DIR/hf_tags.txt (no radio line: no
 * reader, no power). The tag type (an index into the radio's list below, 0 at start), multi-tag
 * mode, antenna (on) and power are held. A tag is in the field when the reader is powered with
 * the antenna on, the tag's type is in the radio's list and is the tag type set
 * (ACTIVATE_ALL_TAG(S) takes every type of the list). Select, block reads/writes, login and
 * transfer act on the first such tag; writes persist for the run. TagIt commands act on the
 * first TAGIT tag, whatever the tag type.
 * Replies are hex text, or one letter: N no tag in the field, F failed (block out of range,
 * bad data or frame), X wrong key, ? unknown command; a login that succeeds answers L.
 * Continuous read makes GetData answer, every READ_MS, the next tag's serial (the first tag's
 * only, unless multi-tag is on); a command's reply (SendCommand, SendTransferCommand) waits for
 * the next GetData. SoundPlay and PowerSupply are logged on stderr and recorded (RfidSoundCount,
 * RfidPower). RfidPowerResume, the stand-in's own export, posts WM_POWER_RESUME to the window
 * RFID_RegisterMsgWnd gave.
 * DEVICE_DIR file:
 *   hf_tags.txt  first line the radio, 13.56MHz or 125kHz; then one tag a line, fields apart
 *                by spaces: TYPE SERIAL KEY BLOCKS [APDU=REPLY ...]. TYPE is a name of the
 *                radio's tag type list, or TAGIT (a Tag-it tag, ISO_15693 to the tag type);
 *                SERIAL and KEY hex, BLOCKS the block memory, hex blocks of one size joined
 *                by ':'; "-" for no key or no memory; each APDU=REPLY is the hex answer the
 *                card gives to that hex APDU (other APDUs get 6D00). */
#include "device.h"
#include <unistd.h>
#include <pthread.h>

int PostMessage(intptr_t, int, intptr_t, intptr_t);

#define WM_POWER_RESUME 0x8101
#define READ_MS 50
#define TYPE_13_56MHZ 1
#define TYPE_125KHZ 2

/* The tag types of each radio, in the order of the reader's index (as Form_Option lists them). */
static const char *types[2][8] = {
    { "ISO_14443_TYPE_A", "ISO_14443_TYPE_B", "ICODE_UID", "ICODE_EPC", "ICODE", "SR176",
      "ACTIVATE_ALL_TAG", "ISO_15693" },
    { "ACTIVATE_ALL_TAGS", "EM4x02", "EM4x05", "EM4x50", "HITAG1_S", "HITAG2",
      "TI_RFID_SYSTEMS", "Q5" },
};

static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
static int radio, tag_type, multi_tag, antenna = 1, power, continuous, next_tag;
static intptr_t msg_wnd;
static char pending[2048];
static int sounds[16];

/* A tag of the file; blocks as hex text, written blocks laid over it. */
typedef struct { char type[32], serial[64], key[64], blocks[4096], apdu[512]; int block_size, count; } tag;

/* Blocks written this run: serial, block index, hex data. */
static struct { char serial[64]; int block; char data[128]; } written[256];
static int written_count;

static const char *type_name(int index)
{
    return radio ? types[radio - 1][index] : "";
}

/* Reads tag number n (0 first) of those in the field, of the TAGIT ones when tagit is set. */
static int load_tag(int n, int tagit, tag *t)
{
    FILE *f = device_open("hf_tags.txt");
    if (!f) return 0;
    char line[8192];
    int found = 0, first = 1;
    while (device_next_line(f, line, sizeof line)) {
        if (first) { first = 0; continue; }
        memset(t, 0, sizeof *t);
        char blocks[4096] = "";
        int fields = sscanf(line, "%31s %63s %63s %4095s %511[^\n]", t->type, t->serial, t->key, blocks, t->apdu);
        if (fields < 2) continue;
        const char *as = strcmp(t->type, "TAGIT") ? t->type : "ISO_15693";
        if (tagit && strcmp(t->type, "TAGIT")) continue;
        if (!power || !antenna || !radio) continue;
        int listed = 0;
        for (int i = 0; i < 8; i++) listed |= !strcmp(types[radio - 1][i], as);
        if (!listed) continue;
        if (!tagit && strcmp(type_name(tag_type), as) && strncmp(type_name(tag_type), "ACTIVATE_ALL", 12)) continue;
        if (n-- > 0) continue;
        if (fields < 3 || !strcmp(t->key, "-")) t->key[0] = 0;
        if (fields >= 4 && strcmp(blocks, "-")) {
            char *colon = strchr(blocks, ':');
            t->block_size = (int)(colon ? colon - blocks : strlen(blocks));
            for (char *p = strtok(blocks, ":"); p; p = strtok(NULL, ":"))
                if ((int)strlen(p) == t->block_size) strcpy(t->blocks + t->count++ * t->block_size, p);
        }
        for (int i = 0; i < written_count; i++)
            if (!strcmp(written[i].serial, t->serial) && written[i].block < t->count)
                memcpy(t->blocks + written[i].block * t->block_size, written[i].data, t->block_size);
        found = 1;
        break;
    }
    fclose(f);
    return found;
}

static void put(char *out, int size, const char *text)
{
    if (out && size > 0) snprintf(out, size, "%s", text);
}

static int is_hex(const char *s, int len)
{
    if ((int)strlen(s) != len) return 0;
    for (int i = 0; i < len; i++) if (!strchr("0123456789abcdefABCDEF", s[i])) return 0;
    return 1;
}

/* Reads (data NULL) or writes count blocks from start of the tag; the reply goes to out. */
static int blocks(tag *t, int start, int count, const char *data, char *out, int size)
{
    if (start < 0 || count < 1 || start + count > t->count || t->block_size >= 128) { put(out, size, "F"); return 0; }
    int len = count * t->block_size;
    if (data && !is_hex(data, len)) { put(out, size, "F"); return 0; }
    for (int b = 0; data && b < count; b++) {
        int i = 0;
        while (i < written_count && (strcmp(written[i].serial, t->serial) || written[i].block != start + b)) i++;
        if (i == written_count) {
            if (written_count == 256) { put(out, size, "F"); return 0; }
            written_count++;
        }
        snprintf(written[i].serial, sizeof written[i].serial, "%s", t->serial);
        written[i].block = start + b;
        memcpy(written[i].data, data + b * t->block_size, t->block_size);
        memcpy(t->blocks + (start + b) * t->block_size, data + b * t->block_size, t->block_size);
    }
    char reply[4096];
    memcpy(reply, t->blocks + start * t->block_size, len);
    reply[len] = 0;
    put(out, size, reply);
    return 1;
}

static int hex_number(const char *s)
{
    return s && is_hex(s, (int)strlen(s)) && *s ? (int)strtol(s, NULL, 16) : -1;
}

static int block_command(const char *start, const char *count, const char *data, char *out, int size)
{
    tag t;
    if (!load_tag(0, 0, &t)) { put(out, size, power ? "N" : ""); return 0; }
    return blocks(&t, hex_number(start), count ? hex_number(count) : 1, data, out, size);
}

int RFID_Open(void)
{
    char line[8192] = "";
    device_read_line("hf_tags.txt", line, sizeof line);
    pthread_mutex_lock(&lock);
    radio = !strcmp(line, "13.56MHz") ? TYPE_13_56MHZ : !strcmp(line, "125kHz") ? TYPE_125KHZ : 0;
    power = radio != 0;
    continuous = 0;
    pending[0] = 0;
    pthread_mutex_unlock(&lock);
    fprintf(stderr, "RFID: power %s\n", power ? "on" : "off");
    return radio;
}

int RFID_GetRadioType(void) { return radio; }

int RFID_GetVersion(char *fw, int fw_size, char *reader, int reader_size, char *dll, int dll_size)
{
    put(fw, fw_size, radio == TYPE_125KHZ ? "LF 1.10" : "HF 1.20");
    put(reader, reader_size, "1.0.2");
    put(dll, dll_size, "1.0.4");
    return radio != 0;
}

int RFID_GetTagTypeToString(char *out, int size)
{
    put(out, size, type_name(tag_type));
    return radio != 0;
}

int RFID_GetTagType(void) { return tag_type; }

int RFID_SetTagType(int type)
{
    if (type < 0 || type > 7) return 0;
    tag_type = type;
    return 1;
}

int RFID_PowerSupply(int on)
{
    power = on != 0;
    fprintf(stderr, "RFID: power %s\n", power ? "on" : "off");
    return 1;
}

int RFID_SetAntenna(int on) { antenna = on != 0; return 1; }

int RFID_EnableMultiTag(int on) { multi_tag = on != 0; return 1; }

int RFID_SoundPlay(int mode)
{
    if (mode < 0 || mode > 15) return 0;
    sounds[mode]++;
    fprintf(stderr, "RFID: sound %d\n", mode);
    return 1;
}

int RFID_SelectTag(char *serial, int size)
{
    tag t;
    int found = load_tag(0, 0, &t);
    put(serial, size, found ? t.serial : "");
    return found;
}

int RFID_ReadBlock(const char *start, char *reply, int size)
{
    return block_command(start, NULL, NULL, reply, size);
}

int RFID_ReadMultiBlock(const char *start, const char *count, char *reply, int size)
{
    return block_command(start, count, NULL, reply, size);
}

int RFID_WriteBlock(const char *start, const char *data, char *reply, int size)
{
    return block_command(start, NULL, data ? data : "", reply, size);
}

int RFID_WriteMultiBlock(const char *start, const char *count, const char *data, char *reply, int size)
{
    return block_command(start, count, data ? data : "", reply, size);
}

int RFID_LoginTag(const char *key, char *reply, int size)
{
    tag t;
    if (!load_tag(0, 0, &t)) { put(reply, size, power ? "N" : ""); return 0; }
    size_t len = strlen(t.key), given = key ? strlen(key) : 0;
    int ok = len && given == len && !strcasecmp(key, t.key);
    /* Mifare: sector, key type AA or BB, then the key; the sector's 4 blocks must exist. */
    if (len && given == len + 4 && !strcasecmp(key + 4, t.key)) {
        char sector[3] = { key[0], key[1], 0 };
        int s = hex_number(sector);
        ok = (!strncasecmp(key + 2, "AA", 2) || !strncasecmp(key + 2, "BB", 2)) && s >= 0 && s * 4 < t.count;
    }
    put(reply, size, ok ? "L" : "X");
    return ok;
}

int RFID_CheckResult(const char *reply, char *err, int size)
{
    const char *text = !reply || !*reply ? "No response from the reader"
        : !strcmp(reply, "N") ? "No tag in the field"
        : !strcmp(reply, "F") ? "Operation failed"
        : !strcmp(reply, "X") ? "Login failed"
        : !strcmp(reply, "?") ? "Unknown command" : NULL;
    put(err, size, text ? text : "");
    return text == NULL;
}

int RFID_SendContinuousRead(int on)
{
    pthread_mutex_lock(&lock);
    continuous = on != 0;
    next_tag = 0;
    pthread_mutex_unlock(&lock);
    return power;
}

int RFID_SendCommand(const char *cmd, const char *param)
{
    tag t;
    char reply[64] = "";
    if (power && cmd && !strcmp(cmd, "s")) snprintf(reply, sizeof reply, "%s", load_tag(0, 0, &t) ? t.serial : "N");
    else if (power) strcpy(reply, "?");
    pthread_mutex_lock(&lock);
    strcpy(pending, reply);
    pthread_mutex_unlock(&lock);
    return power;
}

/* A frame: length (bytes after 0F), 0F, the block's toggle byte, the APDU; all hex. */
int RFID_SendTransferCommand(const char *frame)
{
    tag t;
    char reply[600] = "", length[3] = "";
    int len = frame ? (int)strlen(frame) : 0;
    if (len >= 2) memcpy(length, frame, 2);
    if (!power) ;
    else if (!load_tag(0, 0, &t)) strcpy(reply, "N");
    else if (len < 6 || len % 2 || !is_hex(frame, len) || hex_number(length) != (len - 4) / 2
             || strncasecmp(frame + 2, "0F", 2)) strcpy(reply, "F");
    else {
        strcpy(reply, "6D00");
        for (char *p = strtok(t.apdu, " "); p; p = strtok(NULL, " "))
            if (!strncasecmp(p, frame + 6, len - 6) && p[len - 6] == '=') snprintf(reply, sizeof reply, "%s", p + len - 5);
    }
    pthread_mutex_lock(&lock);
    strcpy(pending, reply);
    pthread_mutex_unlock(&lock);
    return power;
}

int RFID_GetData(char *data, int size)
{
    pthread_mutex_lock(&lock);
    char reply[2048];
    strcpy(reply, pending);
    pending[0] = 0;
    int reading = continuous && !reply[0], n = reading && multi_tag ? next_tag++ : 0;
    pthread_mutex_unlock(&lock);
    tag t;
    if (reading) {
        usleep(READ_MS * 1000);
        /* Past the last tag in the field, multi-tag reading starts over at the first. */
        if (load_tag(n, 0, &t) || (n > 0 && load_tag(0, 0, &t) && (next_tag = 1)))
            strcpy(reply, t.serial);
    }
    put(data, size, reply);
    return strlen(reply) > 1;
}

int RFID_TagItInventory(char *uid, int size)
{
    tag t;
    int found = load_tag(0, 1, &t);
    put(uid, size, found ? t.serial : "");
    return found;
}

int RFID_TagItReadBlock(int block, char *data, int size)
{
    tag t;
    if (!load_tag(0, 1, &t)) { put(data, size, ""); return 0; }
    return blocks(&t, block, 1, NULL, data, size);
}

int RFID_TagItWriteBlock(int block, const char *data, char *reply, int size)
{
    tag t;
    if (!load_tag(0, 1, &t)) { put(reply, size, ""); return 0; }
    return blocks(&t, block, 1, data ? data : "", reply, size);
}

void RFID_RegisterMsgWnd(intptr_t hwnd) { msg_wnd = hwnd; }

/* The stand-in's own exports: what was recorded, and the reader's power coming back. */
int RfidSoundCount(int mode) { return mode >= 0 && mode < 16 ? sounds[mode] : 0; }

int RfidPower(void) { return power; }

int RfidPowerResume(void)
{
    power = 1;
    return msg_wnd ? PostMessage(msg_wnd, WM_POWER_RESUME, 0, 0) : 0;
}
