/* Stand-in for R-HH-BRAVIVAN-UHF-SDK.dll, the UHF reader of the 008 demo: OpenReader,
 * GetReaderCaps, SetReaderCaps, ReadData, WriteData, CloseReader.
 * Identity (serial number, reader type, revisions, state) is fixed below. Attenuation,
 * sensitivity (dBm, so "max" is the lower number) and the frequency list are held in memory:
 * Set changes them, Save keeps them, Reboot goes back to what was saved, Restore goes back to
 * the factory values.
 * The tags in the field come from DEVICE_DIR/tags.txt (read at each call), one a line, hex:
 * EPC [TID [USER [ACCESS [KILL]]]], "-" for an empty bank, passwords 00000000 by default.
 * Banks: 0 reserved (kill password, then access password, 4 bytes each), 1 EPC (the EPC
 * bytes), 2 TID, 3 USER; addresses count bytes. A tag seen once keeps, for the life of the
 * process, what was written to it, its locks and whether it was killed (a killed tag leaves
 * the field). The TID bank starts locked not writable. The tag's access password opens every
 * bank; 00000000 on a tag that has another one opens no reserved bank and writes only banks
 * locked writable or always writable; any other password fails. Kill needs the tag's kill
 * password, which must not be 00000000. Lock needs the access password; a permanent lock
 * (always writable, always not writable) can not be changed.
 * Errors: ER_NO_TAG (tag not in the field), ER_EXEC_CMD (password, lock), ER_ADDRESS (past
 * the bank's end), ER_SIZE (payload size), ER_INVALID_DATA (value out of range),
 * ER_FEATURE (unknown feature), ER_MORE_DATA (reply larger than the buffer). */
#include "device.h"

enum { ER_OK = 0x00, ER_INVALID_POINTER = 0x02, ER_FEATURE = 0x03, ER_INVALID_DATA = 0x0B,
       ER_SIZE = 0x0C, ER_MORE_DATA = 0x0F, ER_EXEC_CMD = 0x16, ER_ADDRESS = 0x1C,
       ER_NO_TAG = 0x21 };
enum { ERD_SERIAL_NUMER, ERD_READER_TYPE, ERD_HARDWARE_REV, ERD_SOFTWARE_REV,
       ERD_BOOTLOADER_REV, ERD_CURRENT_STATE, ERD_ATTENUATION, ERD_SENSITIVITY, ERD_FREQUENCY,
       ERD_REBOOT, ERD_RESTORE_SETTINGS, ERD_SAVE_SETTINGS, ERD_CARD, ERD_READ_WRITE_PARAM,
       ERD_KILL_TAG, ERD_LOCK_TAG };
enum { LOCK_WRITABLE, LOCK_ALWAYS_WRITABLE, LOCK_SECURE_WRITABLE, LOCK_NOT_WRITABLE, LOCK_NO_CHANGE };

typedef struct {
    int16_t att_max, att, sens_max, sens_min, sens;
    unsigned char freq_count;
    uint32_t freq[16];
} settings;
static const settings factory = { 30, 10, -80, -40, -60, 4, { 865700, 866300, 866900, 867500 } };
static settings current = factory, saved = factory;

static const unsigned char serial[] = { 0x10, 0x00, 0x2A, 0x5C }, reader_type[] = { 0x02 },
    hardware_rev[] = { 0x01, 0x00 }, software_rev[] = { 0x02, 0x03 }, bootloader_rev[] = { 0x01, 0x01 };

/* A tag as the reader left it: its EPC in tags.txt names it; banks hold what was written. */
typedef struct {
    unsigned char file_epc[64];
    int file_epc_len, killed;
    unsigned char bank[4][256];
    int len[4];
    unsigned char lock[4];
} tag;
#define MAX_TAGS 64
static tag tags[MAX_TAGS];
static int tag_count;

static struct {
    int open, param;
    unsigned char id[32], id_len, bank;
    uint32_t pass, address;
} reader;

/* The tags in the field now, in tags.txt's order; returns how many. */
static int field(tag **out, int max)
{
    device_tag t[MAX_TAGS];
    int n = device_tags(t, MAX_TAGS), count = 0;
    for (int i = 0; i < n && count < max; i++) {
        tag *g = NULL;
        for (int j = 0; j < tag_count && !g; j++)
            if (tags[j].file_epc_len == t[i].epc_len && !memcmp(tags[j].file_epc, t[i].epc, t[i].epc_len)) g = &tags[j];
        if (!g && tag_count < MAX_TAGS && t[i].epc_len) {
            g = &tags[tag_count++];
            memset(g, 0, sizeof *g);
            memcpy(g->file_epc, t[i].epc, g->file_epc_len = t[i].epc_len);
            for (int k = 0; k < 4; k++) {
                g->bank[0][k] = (unsigned char)(t[i].kill >> (24 - 8 * k));
                g->bank[0][4 + k] = (unsigned char)(t[i].access >> (24 - 8 * k));
            }
            g->len[0] = 8;
            memcpy(g->bank[1], t[i].epc, g->len[1] = t[i].epc_len);
            memcpy(g->bank[2], t[i].tid, g->len[2] = t[i].tid_len);
            memcpy(g->bank[3], t[i].user, g->len[3] = t[i].user_len);
            g->lock[2] = LOCK_NOT_WRITABLE; /* the maker locks the TID for good */
        }
        if (g && !g->killed) out[count++] = g;
    }
    return count;
}

/* The tag in the field whose EPC is id, or NULL. */
static tag *find(const unsigned char *id, int len)
{
    tag *f[MAX_TAGS];
    int n = field(f, MAX_TAGS);
    for (int i = 0; i < n; i++)
        if (f[i]->len[1] == len && !memcmp(f[i]->bank[1], id, len)) return f[i];
    return NULL;
}

static uint32_t word(const unsigned char *b) { return (uint32_t)b[0] << 24 | b[1] << 16 | b[2] << 8 | b[3]; }

/* 1 when pass opens the tag (secured), 0 when it is 00000000 on a tag with a password,
 * -1 when it is wrong. */
static int secured(tag *g, uint32_t pass)
{
    uint32_t access = word(g->bank[0] + 4);
    return pass == access ? 1 : pass == 0 ? 0 : -1;
}

static unsigned reply(const void *data, unsigned size, unsigned char *out, unsigned *count)
{
    if (*count < size) { *count = size; return ER_MORE_DATA; }
    memcpy(out, data, size);
    *count = size;
    return ER_OK;
}

void *OpenReader(void)
{
    reader.open = 1;
    reader.param = 0;
    return &reader;
}

void CloseReader(void *h)
{
    if (h == &reader) reader.open = reader.param = 0;
}

unsigned GetReaderCaps(void *h, unsigned feature, unsigned char *data, unsigned *count)
{
    if (h != &reader || !reader.open || !data || !count) return ER_INVALID_POINTER;
    switch (feature) {
    case ERD_SERIAL_NUMER: return reply(serial, sizeof serial, data, count);
    case ERD_READER_TYPE: return reply(reader_type, sizeof reader_type, data, count);
    case ERD_HARDWARE_REV: return reply(hardware_rev, sizeof hardware_rev, data, count);
    case ERD_SOFTWARE_REV: return reply(software_rev, sizeof software_rev, data, count);
    case ERD_BOOTLOADER_REV: return reply(bootloader_rev, sizeof bootloader_rev, data, count);
    case ERD_CURRENT_STATE: { unsigned char idle = 0; return reply(&idle, 1, data, count); }
    case ERD_ATTENUATION: { int16_t a[2] = { current.att_max, current.att }; return reply(a, sizeof a, data, count); }
    case ERD_SENSITIVITY: {
        int16_t s[3] = { current.sens_max, current.sens_min, current.sens };
        return reply(s, sizeof s, data, count);
    }
    case ERD_FREQUENCY: {
        unsigned char f[68] = { current.freq_count };
        memcpy(f + 4, current.freq, sizeof current.freq);
        return reply(f, sizeof f, data, count);
    }
    case ERD_CARD: {
        /* [n][len][id...][len][id...]...: the tags that fit in the buffer. */
        tag *f[MAX_TAGS];
        int n = field(f, MAX_TAGS), listed = 0;
        unsigned pos = 1;
        if (*count < 1) return ER_SIZE;
        for (int i = 0; i < n && listed < 255 && pos + 1 + f[i]->len[1] <= *count; i++, listed++) {
            data[pos] = (unsigned char)f[i]->len[1];
            memcpy(data + pos + 1, f[i]->bank[1], f[i]->len[1]);
            pos += 1 + f[i]->len[1];
        }
        data[0] = (unsigned char)listed;
        *count = pos;
        return ER_OK;
    }
    }
    return ER_FEATURE;
}

unsigned SetReaderCaps(void *h, unsigned feature, const unsigned char *data, unsigned count)
{
    if (h != &reader || !reader.open || !data) return ER_INVALID_POINTER;
    switch (feature) {
    case ERD_ATTENUATION: {
        if (count != 2) return ER_SIZE;
        int16_t v = (int16_t)(data[0] | data[1] << 8);
        if (v < 0 || v > current.att_max) return ER_INVALID_DATA;
        current.att = v;
        return ER_OK;
    }
    case ERD_SENSITIVITY: {
        if (count != 2) return ER_SIZE;
        int16_t v = (int16_t)(data[0] | data[1] << 8);
        if (v < current.sens_max || v > current.sens_min) return ER_INVALID_DATA;
        current.sens = v;
        return ER_OK;
    }
    case ERD_FREQUENCY:
        if (count != 68) return ER_SIZE;
        if (data[0] < 1 || data[0] > 16) return ER_INVALID_DATA;
        current.freq_count = data[0];
        memset(current.freq, 0, sizeof current.freq);
        memcpy(current.freq, data + 4, 4 * data[0]);
        return ER_OK;
    case ERD_REBOOT: current = saved; return ER_OK;
    case ERD_RESTORE_SETTINGS: current = factory; return ER_OK;
    case ERD_SAVE_SETTINGS: saved = current; return ER_OK;
    case ERD_READ_WRITE_PARAM: {
        /* READ_WRITE_INFO: len, id[32], pass[4], bank, 2 pad, address (4, little-endian). */
        if (count != 44) return ER_SIZE;
        if (data[0] > 32 || data[37] > 3) return ER_INVALID_DATA;
        reader.id_len = data[0];
        memcpy(reader.id, data + 1, 32);
        reader.pass = word(data + 33);
        reader.bank = data[37];
        reader.address = (uint32_t)data[40] | data[41] << 8 | data[42] << 16 | (uint32_t)data[43] << 24;
        reader.param = 1;
        return ER_OK;
    }
    case ERD_KILL_TAG: {
        /* KILL_TAG_INFO: len, id[32], kill password[4]. */
        if (count != 37) return ER_SIZE;
        if (data[0] > 32) return ER_INVALID_DATA;
        tag *g = find(data + 1, data[0]);
        if (!g) return ER_NO_TAG;
        uint32_t kill = word(g->bank[0]);
        if (kill == 0 || word(data + 33) != kill) return ER_EXEC_CMD;
        g->killed = 1;
        return ER_OK;
    }
    case ERD_LOCK_TAG: {
        /* LOCK_INFO: len, id[32], access password[4], bank, lock type. */
        if (count != 39) return ER_SIZE;
        if (data[0] > 32 || data[37] > 3 || data[38] > LOCK_NO_CHANGE) return ER_INVALID_DATA;
        tag *g = find(data + 1, data[0]);
        if (!g) return ER_NO_TAG;
        unsigned char *lock = &g->lock[data[37]], type = data[38];
        if (secured(g, word(data + 33)) != 1) return ER_EXEC_CMD;
        if (type == LOCK_NO_CHANGE || type == *lock) return ER_OK;
        if (*lock == LOCK_ALWAYS_WRITABLE || *lock == LOCK_NOT_WRITABLE) return ER_EXEC_CMD;
        *lock = type;
        return ER_OK;
    }
    }
    return ER_FEATURE;
}

/* The tag and bank that READ_WRITE_PARAM picked, checked for count bytes at its address. */
static unsigned access_tag(void *h, unsigned count, tag **g, int *open)
{
    if (h != &reader || !reader.open) return ER_INVALID_POINTER;
    if (!reader.param || !(*g = find(reader.id, reader.id_len))) return ER_NO_TAG;
    if ((*open = secured(*g, reader.pass)) < 0) return ER_EXEC_CMD;
    if (reader.bank == 0 && !*open) return ER_EXEC_CMD;
    if (reader.address > (unsigned)(*g)->len[reader.bank] || count > (*g)->len[reader.bank] - reader.address)
        return ER_ADDRESS;
    return ER_OK;
}

unsigned ReadData(void *h, unsigned char *data, unsigned *count)
{
    tag *g;
    int open;
    if (!data || !count) return ER_INVALID_POINTER;
    unsigned r = access_tag(h, *count, &g, &open);
    if (r != ER_OK) return r;
    memcpy(data, g->bank[reader.bank] + reader.address, *count);
    return ER_OK;
}

unsigned WriteData(void *h, const unsigned char *data, unsigned count)
{
    tag *g;
    int open;
    if (!data) return ER_INVALID_POINTER;
    unsigned r = access_tag(h, count, &g, &open);
    if (r != ER_OK) return r;
    unsigned char lock = g->lock[reader.bank];
    if (lock == LOCK_NOT_WRITABLE || (lock == LOCK_SECURE_WRITABLE && !open)) return ER_EXEC_CMD;
    memcpy(g->bank[reader.bank] + reader.address, data, count);
    return ER_OK;
}
