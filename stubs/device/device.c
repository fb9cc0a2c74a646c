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
