/* Shared helpers of the device stand-ins: where DEVICE_DIR is and how its lines are read. */
#include "device.h"
#include <sys/stat.h>

FILE *device_open(const char *name)
{
    const char *dir = getenv("DEVICE_DIR");
    char path[1024];
    snprintf(path, sizeof path, "%s/%s", dir && *dir ? dir : DEFAULT_DEVICE_DIR, name);
    return fopen(path, "r");
}

int device_next_line(FILE *f, char *buf, size_t size)
{
    while (fgets(buf, (int)size, f)) {
        buf[strcspn(buf, "\r\n")] = 0;
        if (buf[0] && buf[0] != '#') return 1;
    }
    return 0;
}

int device_read_line(const char *name, char *buf, size_t size)
{
    FILE *f = device_open(name);
    if (!f) return 0;
    int ok = device_next_line(f, buf, size);
    fclose(f);
    return ok;
}

void device_path(const char *ce, char *out, size_t size)
{
    size_t i = 0;
    for (; ce[i] && i + 1 < size; i++) out[i] = ce[i] == '\\' ? '/' : ce[i];
    out[i] = 0;
}

int device_hex(const char *text, unsigned char *out, int max)
{
    int n = 0, half = -1;
    for (; *text && n < max; text++) {
        int v;
        if (*text >= '0' && *text <= '9') v = *text - '0';
        else if (*text >= 'a' && *text <= 'f') v = *text - 'a' + 10;
        else if (*text >= 'A' && *text <= 'F') v = *text - 'A' + 10;
        else continue;
        if (half < 0) half = v;
        else { out[n++] = (unsigned char)(half << 4 | v); half = -1; }
    }
    return n;
}

int device_tags(device_tag *tags, int max)
{
    FILE *f = device_open("tags.txt");
    if (!f) return 0;
    char line[1024];
    int n = 0;
    while (n < max && device_next_line(f, line, sizeof line)) {
        device_tag *t = &tags[n];
        memset(t, 0, sizeof *t);
        char *field[5] = { 0 };
        int count = 0;
        for (char *p = strtok(line, " \t"); p && count < 5; p = strtok(NULL, " \t")) field[count++] = p;
        if (count == 0) continue;
        t->epc_len = device_hex(field[0], t->epc, sizeof t->epc);
        if (field[1] && strcmp(field[1], "-")) t->tid_len = device_hex(field[1], t->tid, sizeof t->tid);
        if (field[2] && strcmp(field[2], "-")) t->user_len = device_hex(field[2], t->user, sizeof t->user);
        if (field[3]) t->access = (uint32_t)strtoul(field[3], NULL, 16);
        if (field[4]) t->kill = (uint32_t)strtoul(field[4], NULL, 16);
        n++;
    }
    fclose(f);
    return n;
}

int device_barcode(int index, char *type, size_t type_size, char *data, size_t data_size)
{
    FILE *f = device_open("barcodes.txt");
    if (!f) return 0;
    char line[1024];
    int found = 0;
    for (int i = 0; device_next_line(f, line, sizeof line); i++) {
        if (i != index) continue;
        char *space = strchr(line, ' ');
        if (space) *space = 0;
        snprintf(type, type_size, "%s", line);
        snprintf(data, data_size, "%s", space ? space + 1 : "");
        found = 1;
        break;
    }
    fclose(f);
    return found;
}

static void put16(FILE *f, int v) { fputc(v >> 8 & 255, f); fputc(v & 255, f); }
static void le16(unsigned char *p, uint32_t v) { p[0] = v & 255; p[1] = v >> 8 & 255; }
static void le32(unsigned char *p, uint32_t v) { le16(p, v & 0xFFFF); le16(p + 2, v >> 16); }

/* A grey baseline JPEG: one component, every 8x8 block DC 0 with no AC, so each block is the
 * two one-bit codes "DC category 0" and "end of block". */
int device_write_jpg(FILE *f, int w, int h)
{
    static const unsigned char app0[] = { 0xFF, 0xE0, 0, 16, 'J', 'F', 'I', 'F', 0, 1, 1, 0,
                                          0, 1, 0, 1, 0, 0 };
    fputc(0xFF, f); fputc(0xD8, f);
    fwrite(app0, 1, sizeof app0, f);
    fputc(0xFF, f); fputc(0xDB, f); put16(f, 67); fputc(0, f);
    for (int i = 0; i < 64; i++) fputc(1, f);
    fputc(0xFF, f); fputc(0xC0, f); put16(f, 11); fputc(8, f); put16(f, h); put16(f, w);
    fputc(1, f); fputc(1, f); fputc(0x11, f); fputc(0, f);
    for (int table = 0; table < 2; table++) {
        fputc(0xFF, f); fputc(0xC4, f); put16(f, 20); fputc(table << 4, f);
        fputc(1, f);
        for (int i = 1; i < 16; i++) fputc(0, f);
        fputc(0, f);
    }
    fputc(0xFF, f); fputc(0xDA, f); put16(f, 8); fputc(1, f); fputc(1, f); fputc(0, f);
    fputc(0, f); fputc(63, f); fputc(0, f);
    long bits = 2L * ((w + 7) / 8) * ((h + 7) / 8);
    for (long i = 0; i < bits / 8; i++) fputc(0, f);
    if (bits % 8) fputc(0xFF >> (bits % 8), f);
    fputc(0xFF, f); fputc(0xD9, f);
    return !ferror(f);
}

/* A white 1-bit BMP. */
int device_write_bmp(FILE *f, int w, int h)
{
    uint32_t stride = (uint32_t)((w + 31) / 32) * 4, size = stride * (uint32_t)h;
    unsigned char head[62] = { 'B', 'M' };
    le32(head + 2, 62 + size);
    le32(head + 10, 62);
    le32(head + 14, 40);
    le32(head + 18, (uint32_t)w);
    le32(head + 22, (uint32_t)h);
    le16(head + 26, 1);
    le16(head + 28, 1);
    le32(head + 34, size);
    le32(head + 46, 2);
    memset(head + 54, 0xFF, 3); /* colour 0 white, colour 1 black */
    fwrite(head, 1, sizeof head, f);
    unsigned char *row = calloc(1, stride);
    for (int y = 0; y < h; y++) fwrite(row, 1, stride, f);
    free(row);
    return !ferror(f);
}

void device_make_dirs(const char *dir)
{
    char p[1024];
    snprintf(p, sizeof p, "%s", dir);
    for (char *s = p + 1; *s; s++)
        if (*s == '/') { *s = 0; mkdir(p, 0755); *s = '/'; }
    mkdir(p, 0755);
}
