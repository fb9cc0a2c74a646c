/* Shared helpers of the device stand-ins: where DEVICE_DIR is and how its lines are read. */
#include "device.h"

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
