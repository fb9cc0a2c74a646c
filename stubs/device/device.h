/* Shared helpers of the device stand-ins (one .c file a DLL): the DEVICE_DIR input files. */
#ifndef DEVICE_H
#define DEVICE_H
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

/* Opens DEVICE_DIR/name for reading (DEVICE_DIR defaults to stubs/device/world). */
FILE *device_open(const char *name);
/* Reads the first non-empty, non-comment line of DEVICE_DIR/name, without its line end. */
int device_read_line(const char *name, char *buf, size_t size);
/* Reads the next non-empty line that does not start with '#'; 0 at the end of the file. */
int device_next_line(FILE *f, char *buf, size_t size);
/* A CE path (backslashes) as this machine's path (slashes). */
void device_path(const char *ce, char *out, size_t size);
#endif
