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

/* A tag in the UHF field, from DEVICE_DIR/tags.txt: one tag a line, fields apart by spaces,
 * all hex: EPC [TID [USER [ACCESS [KILL]]]]; "-" leaves a bank empty, passwords default to
 * 00000000. */
typedef struct {
    unsigned char epc[64], tid[64], user[256];
    int epc_len, tid_len, user_len;
    uint32_t access, kill;
} device_tag;
/* Reads up to max tags from DEVICE_DIR/tags.txt; returns how many. */
int device_tags(device_tag *tags, int max);
/* Parses hex digits (dashes and spaces skipped) into out; returns the byte count. */
int device_hex(const char *text, unsigned char *out, int max);

/* The barcode on line index (0 first) of DEVICE_DIR/barcodes.txt: one a line, the type's
 * name, a space, the data. Returns 0 past the last line. */
int device_barcode(int index, char *type, size_t type_size, char *data, size_t data_size);

/* Blank placeholder pictures of w x h: a grey JPEG, a white BMP; 0 when the write fails. */
int device_write_jpg(FILE *f, int w, int h);
int device_write_bmp(FILE *f, int w, int h);
/* Makes the folder and every missing folder above it (this machine's path). */
void device_make_dirs(const char *dir);
#endif
