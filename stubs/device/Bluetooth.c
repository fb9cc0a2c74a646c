/* Stand-in for Bluetooth.dll, the Bluetooth stack library that BluetoothNet wraps: the local
 * adapter, the devices in range and their services, and the serial-port connections made to
 * them. Results: 1 success or an item returned, 2 invalid parameter, 4 end of the list, 0 any
 * other failure (also every call while the stack is not open).
 *
 * What the radio senses comes from DEVICE_DIR/bluetooth.txt, one item a line, fields apart by
 * spaces, a name taking the rest of the line; ADDRESS as shown, AA:BB:CC:DD:EE:FF:
 *   local ADDRESS CLASS NAME             the local adapter (CLASS: 6 hex digits)
 *   device ADDRESS CLASS paired|unpaired NAME    a device in range
 *   service ADDRESS UUID PROFILE VERSION PORT NAME   a service of that device: UUID 4 or 32
 *                                        hex digits, PROFILE serial, sports, nap or another
 *                                        word, VERSION major.minor, PORT its RFCOMM channel
 * Without a local line the adapter is "Handheld", 00:1B:00:00:00:01, class 100114.
 * The stack keeps in memory: open or not, the connections made (ID, address, COM port,
 * attributes, RFCOMM port, connected or not) and the devices it was told to forget (then
 * no longer paired). Device find with attribute 0x8000 lists paired devices only, with
 * device type serial only those offering a serial-profile service; service find lists the
 * services of the address whose UUID matches one queried (a 16-bit UUID on the base UUID). */
#include "device.h"

#define BT_OK 1
#define BT_INVALID_PARAMETER 2
#define BT_END_OF_LIST 4
#define BT_FAILED 0

#define PROFILE_GENERIC_SERIAL 1
#define PROFILE_SPORTS_AND_FITNESS 2
#define PROFILE_NAP 3
#define DEVTYPE_SERIAL 1
#define ATTR_PAIRED_ONLY 0x8000
#define ELEMENT_UUID_16 1
#define ELEMENT_UUID_128 2
#define CONN_REMOVE_ON_DISC 0x1
#define CONN_AUTHENTICATE 0x2
#define ACTION_NONE 0
#define ACTION_DELETE_ALL_DEVICES 1

/* The structs as BluetoothNet lays them out (natural alignment, pointer-sized IntPtr). */
typedef struct { uint8_t b[6]; } BD_ADDR_t;             /* b[0] least significant */
typedef struct { uint8_t c[3]; } Class_of_Device_t;     /* c[0] most significant */
typedef struct { BD_ADDR_t BD_ADDR; Class_of_Device_t ClassOfDevice; char Name[248]; } BT_Device_Info_t;
typedef struct { uint16_t Size; uint32_t DeviceAttributes; int32_t DeviceType; uint32_t InquiryTimeout; } BT_Device_Query_Ex_t;
typedef struct { uint8_t RFCOMMServerPort; int32_t UseActiveSync; } BT_ProfileInformation_t;
typedef struct {
    uint16_t Size; int32_t ProfileType; uint8_t MajorVersion, MinorVersion;
    BT_ProfileInformation_t info; char ServiceName[128];
} BT_Service_Info_Ex_t;
typedef struct { int32_t Type; uint8_t uuid[16]; } SDP_UUID_Entry_t;
typedef struct { BD_ADDR_t BD_ADDR; uint32_t NumberServiceUUID; SDP_UUID_Entry_t *Service; } BT_Service_Query_t;
typedef struct {
    uint16_t Size; BD_ADDR_t BD_ADDR; int32_t ProfileType; uint8_t MajorVersion, MinorVersion;
    BT_ProfileInformation_t info; uint32_t ConnectionAttributes, LocalCOMPort, ConnectionID;
} BT_Connection_Info_Ex_t;
typedef struct { uint32_t ConnectionID; BD_ADDR_t BD_ADDR; } BT_Connection_Info_t;
typedef struct { uint32_t ConnectionAttributes; } BT_Connection_Query_t;

/* One line of bluetooth.txt. */
typedef struct {
    char kind[16], name[248];
    BD_ADDR_t addr;
    uint8_t cls[3], uuid[16];
    int uuid_len, paired, profile, major, minor, port;
} bt_item;

static int opened;
static BD_ADDR_t forgotten[64];
static int forgotten_count;
static BT_Connection_Info_Ex_t conns[32];
static int conn_connected[32], conn_count;
static uint32_t next_id = 1;

/* A search in progress: its results, copied out one by one. */
typedef struct { int kind, count, pos; size_t size; unsigned char items[]; } bt_find;

static void parse_addr(const char *text, BD_ADDR_t *addr)
{
    uint8_t hex[6] = { 0 };
    device_hex(text, hex, 6);
    for (int i = 0; i < 6; i++) addr->b[i] = hex[5 - i];
}

static void parse_class(const char *text, uint8_t *cls)
{
    unsigned long v = strtoul(text, NULL, 16);
    cls[0] = (uint8_t)(v >> 16);
    cls[1] = (uint8_t)(v >> 8);
    cls[2] = (uint8_t)v;
}

static int is_forgotten(const BD_ADDR_t *addr)
{
    for (int i = 0; i < forgotten_count; i++)
        if (!memcmp(&forgotten[i], addr, sizeof *addr)) return 1;
    return 0;
}

/* Reads line index (0 first) of bluetooth.txt into it; 0 past the end. */
static int bt_item_at(int index, bt_item *it)
{
    FILE *f = device_open("bluetooth.txt");
    if (!f) return 0;
    char line[1024];
    int found = 0;
    for (int i = 0; !found && device_next_line(f, line, sizeof line); i++) {
        if (i != index) continue;
        memset(it, 0, sizeof *it);
        char addr[32] = "", a[64] = "", b[64] = "", c[64] = "", d[64] = "";
        int n = 0;
        sscanf(line, "%15s %31s %n", it->kind, addr, &n);
        parse_addr(addr, &it->addr);
        const char *rest = line + n;
        n = 0;
        if (!strcmp(it->kind, "local")) {
            sscanf(rest, "%63s %n", a, &n);
            parse_class(a, it->cls);
        } else if (!strcmp(it->kind, "device")) {
            sscanf(rest, "%63s %63s %n", a, b, &n);
            parse_class(a, it->cls);
            it->paired = !strcmp(b, "paired") && !is_forgotten(&it->addr);
        } else if (!strcmp(it->kind, "service")) {
            sscanf(rest, "%63s %63s %63s %63s %n", a, b, c, d, &n);
            it->uuid_len = device_hex(a, it->uuid, 16);
            it->profile = !strcmp(b, "serial") ? PROFILE_GENERIC_SERIAL : !strcmp(b, "sports") ?
                PROFILE_SPORTS_AND_FITNESS : !strcmp(b, "nap") ? PROFILE_NAP : 0;
            sscanf(c, "%d.%d", &it->major, &it->minor);
            it->port = atoi(d);
        }
        snprintf(it->name, sizeof it->name, "%s", rest + n);
        found = 1;
    }
    fclose(f);
    return found;
}

/* Whether the device at addr offers a service of the profile (port < 0) or on the RFCOMM port. */
static int bt_has_service(const BD_ADDR_t *addr, int profile, int port)
{
    bt_item it;
    for (int i = 0; bt_item_at(i, &it); i++)
        if (!strcmp(it.kind, "service") && !memcmp(&it.addr, addr, sizeof *addr) &&
            (port < 0 ? it.profile == profile : it.port == port)) return 1;
    return 0;
}

/* The device in range at addr, or 0. */
static int bt_device(const BD_ADDR_t *addr, bt_item *dev)
{
    for (int i = 0; bt_item_at(i, dev); i++)
        if (!strcmp(dev->kind, "device") && !memcmp(&dev->addr, addr, sizeof *addr)) return 1;
    return 0;
}

/* The service's UUID as 128 bits: a 16-bit one on the Bluetooth base UUID. */
static void uuid128(const uint8_t *uuid, int len, uint8_t *out)
{
    static const uint8_t base[16] = { 0, 0, 0, 0, 0, 0, 0x10, 0, 0x80, 0, 0, 0x80, 0x5F, 0x9B, 0x34, 0xFB };
    memcpy(out, base, 16);
    if (len == 2) memcpy(out + 2, uuid, 2);
    else memcpy(out, uuid, 16);
}

static int uuid_matches(const bt_item *it, const SDP_UUID_Entry_t *entry)
{
    uint8_t mine[16], theirs[16];
    uuid128(it->uuid, it->uuid_len, mine);
    if (entry->Type == ELEMENT_UUID_16) uuid128(entry->uuid, 2, theirs);
    else if (entry->Type == ELEMENT_UUID_128) memcpy(theirs, entry->uuid, 16);
    else return 0;
    return !memcmp(mine, theirs, 16);
}

static bt_find *find_new(int kind, size_t size, int max)
{
    bt_find *f = calloc(1, sizeof *f + size * max);
    f->kind = kind;
    f->size = size;
    return f;
}

/* Copies the next result of the search into out; BT_END_OF_LIST after the last. */
static int find_next(bt_find *f, int kind, void *out, size_t skip)
{
    if (!opened) return BT_FAILED;
    if (!f || f->kind != kind || !out) return BT_INVALID_PARAMETER;
    if (f->pos == f->count) return BT_END_OF_LIST;
    memcpy((char *)out + skip, f->items + f->size * f->pos++ + skip, f->size - skip);
    return BT_OK;
}

/* Hands out the first result and the search, or frees it when it found nothing. */
static int find_first(bt_find *f, intptr_t *phFind, void *out, size_t skip)
{
    if (f->count == 0) { free(f); return BT_END_OF_LIST; }
    *phFind = (intptr_t)f;
    return find_next(f, f->kind, out, skip);
}

static int find_close(intptr_t hFind, int kind)
{
    bt_find *f = (bt_find *)hFind;
    if (!f || f->kind != kind) return BT_INVALID_PARAMETER;
    free(f);
    return BT_OK;
}

int BTOpen(void) { opened = 1; return BT_OK; }

int BTClose(void)
{
    if (!opened) return BT_FAILED;
    opened = 0;
    memset(conn_connected, 0, sizeof conn_connected);
    return BT_OK;
}

int BTFindFirstDeviceEx(intptr_t *phFind, BT_Device_Info_t *info, BT_Device_Query_Ex_t *query)
{
    if (!opened) return BT_FAILED;
    if (!phFind || !info || !query || query->Size != sizeof *query) return BT_INVALID_PARAMETER;
    bt_find *f = find_new(1, sizeof *info, 64);
    bt_item it;
    for (int i = 0; f->count < 64 && bt_item_at(i, &it); i++) {
        if (strcmp(it.kind, "device")) continue;
        if ((query->DeviceAttributes & ATTR_PAIRED_ONLY) && !it.paired) continue;
        if (query->DeviceType == DEVTYPE_SERIAL && !bt_has_service(&it.addr, PROFILE_GENERIC_SERIAL, -1)) continue;
        BT_Device_Info_t *d = (BT_Device_Info_t *)(f->items + sizeof *d * f->count++);
        d->BD_ADDR = it.addr;
        memcpy(d->ClassOfDevice.c, it.cls, 3);
        snprintf(d->Name, sizeof d->Name, "%s", it.name);
    }
    return find_first(f, phFind, info, 0);
}

int BTFindNextDevice(intptr_t hFind, BT_Device_Info_t *info) { return find_next((bt_find *)hFind, 1, info, 0); }
int BTFindDeviceClose(intptr_t hFind) { return find_close(hFind, 1); }

/* Each service found keeps the caller's Size (skip the first field). */
int BTFindFirstServiceEx(intptr_t *phFind, BT_Service_Info_Ex_t *info, BT_Service_Query_t *query)
{
    if (!opened) return BT_FAILED;
    if (!phFind || !info || !query || info->Size != sizeof *info || !query->NumberServiceUUID || !query->Service)
        return BT_INVALID_PARAMETER;
    bt_item it;
    if (!bt_device(&query->BD_ADDR, &it)) return BT_FAILED;
    bt_find *f = find_new(2, sizeof *info, 64);
    for (int i = 0; f->count < 64 && bt_item_at(i, &it); i++) {
        if (strcmp(it.kind, "service") || memcmp(&it.addr, &query->BD_ADDR, sizeof it.addr)) continue;
        int match = 0;
        for (uint32_t u = 0; u < query->NumberServiceUUID; u++) match |= uuid_matches(&it, &query->Service[u]);
        if (!match) continue;
        BT_Service_Info_Ex_t *s = (BT_Service_Info_Ex_t *)(f->items + sizeof *s * f->count++);
        s->ProfileType = it.profile;
        s->MajorVersion = (uint8_t)it.major;
        s->MinorVersion = (uint8_t)it.minor;
        s->info.RFCOMMServerPort = (uint8_t)it.port;
        snprintf(s->ServiceName, sizeof s->ServiceName, "%.127s", it.name);
    }
    return find_first(f, phFind, info, sizeof info->Size);
}

int BTFindNextServiceEx(intptr_t hFind, BT_Service_Info_Ex_t *info) { return find_next((bt_find *)hFind, 2, info, sizeof info->Size); }
int BTFindServiceClose(intptr_t hFind) { return find_close(hFind, 2); }

static int conn_index(uint32_t id)
{
    for (int i = 0; i < conn_count; i++)
        if (conns[i].ConnectionID == id) return i;
    return -1;
}

/* Adds a serial-port connection on the COM port given; its ID goes to ConnectionID. */
int BTCreateConnectionEx(BT_Connection_Info_Ex_t *info)
{
    if (!opened) return BT_FAILED;
    if (!info || info->Size != sizeof *info || info->ProfileType != PROFILE_GENERIC_SERIAL || info->LocalCOMPort > 9)
        return BT_INVALID_PARAMETER;
    if (conn_count == 32) return BT_FAILED;
    info->ConnectionID = next_id++;
    conns[conn_count] = *info;
    conn_connected[conn_count++] = 0;
    return BT_OK;
}

int BTDeleteConnection(uint32_t id)
{
    if (!opened) return BT_FAILED;
    int i = conn_index(id);
    if (i < 0) return BT_INVALID_PARAMETER;
    conn_count--;
    memmove(&conns[i], &conns[i + 1], sizeof conns[0] * (conn_count - i));
    memmove(&conn_connected[i], &conn_connected[i + 1], sizeof conn_connected[0] * (conn_count - i));
    return BT_OK;
}

/* Lists every connection made, oldest first. */
int BTFindFirstConnection(intptr_t *phFind, BT_Connection_Info_t *info, BT_Connection_Query_t *query)
{
    if (!opened) return BT_FAILED;
    if (!phFind || !info || !query) return BT_INVALID_PARAMETER;
    bt_find *f = find_new(3, sizeof *info, conn_count);
    for (; f->count < conn_count; f->count++) {
        BT_Connection_Info_t *c = (BT_Connection_Info_t *)(f->items + sizeof *c * f->count);
        c->ConnectionID = conns[f->count].ConnectionID;
        c->BD_ADDR = conns[f->count].BD_ADDR;
    }
    return find_first(f, phFind, info, 0);
}

int BTFindNextConnection(intptr_t hFind, BT_Connection_Info_t *info) { return find_next((bt_find *)hFind, 3, info, 0); }
int BTFindConnectionClose(intptr_t hFind) { return find_close(hFind, 3); }

/* Connects when the device is in range (and paired, for BT_CONN_AUTHENTICATE) and serves
 * the connection's RFCOMM port. */
int BTConnect(uint32_t id)
{
    if (!opened) return BT_FAILED;
    int i = conn_index(id);
    if (i < 0) return BT_INVALID_PARAMETER;
    bt_item dev;
    if (!bt_device(&conns[i].BD_ADDR, &dev) || ((conns[i].ConnectionAttributes & CONN_AUTHENTICATE) && !dev.paired) ||
        !bt_has_service(&conns[i].BD_ADDR, 0, conns[i].info.RFCOMMServerPort)) return BT_FAILED;
    conn_connected[i] = 1;
    return BT_OK;
}

/* Disconnects; a connection made with BT_CONN_REMOVE_ON_DISC is removed as well. */
int BTDisconnect(uint32_t id)
{
    if (!opened) return BT_FAILED;
    int i = conn_index(id);
    if (i < 0) return BT_INVALID_PARAMETER;
    if (!conn_connected[i]) return BT_FAILED;
    conn_connected[i] = 0;
    if (conns[i].ConnectionAttributes & CONN_REMOVE_ON_DISC) BTDeleteConnection(id);
    return BT_OK;
}

int BTFindLocalDevice(BT_Device_Info_t *local)
{
    if (!opened) return BT_FAILED;
    if (!local) return BT_INVALID_PARAMETER;
    bt_item it;
    int found = 0;
    for (int i = 0; !found && bt_item_at(i, &it); i++) found = !strcmp(it.kind, "local");
    if (!found) {
        memset(&it, 0, sizeof it);
        parse_addr("00:1B:00:00:00:01", &it.addr);
        parse_class("100114", it.cls);
        strcpy(it.name, "Handheld");
    }
    local->BD_ADDR = it.addr;
    memcpy(local->ClassOfDevice.c, it.cls, 3);
    snprintf(local->Name, sizeof local->Name, "%s", it.name);
    return BT_OK;
}

/* BT_LOCAL_ACTION_DELETE_ALL_DEVICES forgets every paired device; the other arguments only
 * qualify actions this stand-in does not have. */
int BTPerformAction(uint32_t action, uint32_t sub_action, uint32_t control, uint32_t conn_flags, uint32_t profile)
{
    if (!opened) return BT_FAILED;
    if (action == ACTION_NONE) return BT_OK;
    if (action != ACTION_DELETE_ALL_DEVICES) return BT_INVALID_PARAMETER;
    bt_item it;
    for (int i = 0; bt_item_at(i, &it); i++)
        if (!strcmp(it.kind, "device") && it.paired && forgotten_count < 64) forgotten[forgotten_count++] = it.addr;
    return BT_OK;
}

/* Writes the version text into the caller's buffer (128 characters). */
int BTGetVersionInfo(char *version)
{
    if (!opened) return BT_FAILED;
    if (!version) return BT_INVALID_PARAMETER;
    snprintf(version, 128, "Bluetooth.dll stand-in 1.0.0");
    return BT_OK;
}
