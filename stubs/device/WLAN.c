/* Stand-in for WLAN.dll, the wireless LAN card's library: every WLAN_ function that
 * 015_WLANNet imports. Strings come in as UTF-8 (Mono's marshalling without a CharSet).
 *
 * The networks in range are read from DEVICE_DIR/networks.txt at each call, one a line,
 * fields apart by spaces:
 *     SSID RSSI PRIVACY [KEY [CHANNEL [BITRATE [AP_MAC [AP_IP [CLIENT_IP]]]]]]
 * SSID without spaces (up to 31 bytes); RSSI in dBm; PRIVACY 0 for an open network, else
 * secured; KEY the secured network's key ("-" for none); CHANNEL (default 6); BITRATE in
 * Mbps (default 54); AP_MAC as 00:11:22:33:44:55; AP_IP and CLIENT_IP as 10.0.0.1 (default
 * 0.0.0.0, no address). The card's own MAC address is a setting below.
 *
 * Kept in memory: the radio's power (on at start), the saved profiles (name = SSID,
 * encryption type, key) and the active profile. Connecting to a network in range that is
 * open, or secured and given its key, saves a profile named after the SSID and makes it the
 * active one; any other connect leaves the card unassociated. The card is associated while
 * the radio is on and the active profile's network is in range with the profile's key.
 * Its card state reads "NOT INSERTED" with the radio off, else "NOT ASSOCIATED" or "ASSOCIATED".
 * Export writes the profiles to a file, one a line: NAME TYPE KEY ("-" for no key);
 * Import adds those of such a file (a profile of the same name is replaced).
 * A list returned stays valid until the next call of the same function. */
#include "device.h"
#include <pthread.h>

#define WLAN_VERSION "1.0.0"
#define WLAN_RELEASE "stand-in"
static const unsigned char client_mac[6] = { 0x02, 0x00, 0x5e, 0x10, 0x00, 0x01 };

/* WLAN_STATUS as Mono lays it out (CharSet.Auto gives 1-byte chars there): 120 bytes. */
typedef struct {
    int channel, rssi;
    double bitrate;
    int tx_power, dtim, beacon_period, beacon_received;
    char ssid[32], card_state[36];
    unsigned char client_mac[6], client_ip[4], ap_mac[6], ap_ip[4];
} wlan_status;

typedef struct { char name[32]; int privacy, rssi; } wlan_ssid;        /* WLAN_SSID, 40 bytes */
typedef struct { int count; wlan_ssid *list; } wlan_ssid_list;
typedef struct { char name[32]; } wlan_config_name;                    /* WLAN_CONFIG_NAME */
typedef struct { int count; wlan_config_name *list; } wlan_config_name_list;

typedef struct {
    char ssid[32], key[64];
    int privacy, rssi, channel;
    double bitrate;
    unsigned char ap_mac[6], ap_ip[4], client_ip[4];
} network;

typedef struct { char name[32], key[64]; int type; } profile;

#define MAX_PROFILES 64
static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
static int power = 1;
static profile profiles[MAX_PROFILES];
static int profile_count;
static char active[32];
static wlan_ssid *ssid_list;
static wlan_config_name *name_list;

static void parse_ip(const char *text, unsigned char *ip)
{
    unsigned a, b, c, d;
    if (text && sscanf(text, "%u.%u.%u.%u", &a, &b, &c, &d) == 4) {
        ip[0] = a; ip[1] = b; ip[2] = c; ip[3] = d;
    }
}

/* Reads the networks in range; returns how many (up to max, or all when out is NULL).
 * With ssid given, fills out[0] with that network only and returns 1 when it is in range. */
static int read_networks(network *out, int max, const char *ssid)
{
    FILE *f = device_open("networks.txt");
    if (!f) return 0;
    char line[1024];
    int n = 0;
    while (device_next_line(f, line, sizeof line)) {
        char *field[9] = { 0 };
        int count = 0;
        for (char *p = strtok(line, " \t"); p && count < 9; p = strtok(NULL, " \t")) field[count++] = p;
        if (count < 3 || (ssid && strcmp(field[0], ssid))) continue;
        if (out && n < max) {
            network *w = &out[ssid ? 0 : n];
            memset(w, 0, sizeof *w);
            snprintf(w->ssid, sizeof w->ssid, "%s", field[0]);
            w->rssi = atoi(field[1]);
            w->privacy = atoi(field[2]);
            if (field[3] && strcmp(field[3], "-")) snprintf(w->key, sizeof w->key, "%s", field[3]);
            w->channel = field[4] ? atoi(field[4]) : 6;
            w->bitrate = field[5] ? atof(field[5]) : 54.0;
            if (field[6]) device_hex(field[6], w->ap_mac, 6);
            parse_ip(field[7], w->ap_ip);
            parse_ip(field[8], w->client_ip);
        }
        n++;
        if (ssid) break;
    }
    fclose(f);
    return n;
}

static profile *find_profile(const char *name)
{
    for (int i = 0; name && i < profile_count; i++)
        if (!strcmp(profiles[i].name, name)) return &profiles[i];
    return NULL;
}

static int save_profile(const char *name, int type, const char *key)
{
    profile *p = find_profile(name);
    if (!p) {
        if (profile_count == MAX_PROFILES) return 0;
        p = &profiles[profile_count++];
    }
    snprintf(p->name, sizeof p->name, "%s", name);
    snprintf(p->key, sizeof p->key, "%s", key ? key : "");
    p->type = type;
    return 1;
}

/* The network the card is associated with, into *w; 0 when none. */
static int associated(network *w)
{
    profile *p = power && active[0] ? find_profile(active) : NULL;
    if (!p || !read_networks(w, 1, p->name)) return 0;
    return !w->privacy || !strcmp(w->key, p->key);
}

int WLAN_Init(void) { return 1; }
int WLAN_Close(void) { return 1; }

int WLAN_PowerOn(void)
{
    pthread_mutex_lock(&lock);
    power = 1;
    pthread_mutex_unlock(&lock);
    return 1;
}

int WLAN_PowerOff(void)
{
    pthread_mutex_lock(&lock);
    power = 0;
    pthread_mutex_unlock(&lock);
    return 1;
}

int WLAN_GetPowerStatus(void) { return power; }

int WLAN_GetBssidList(wlan_ssid_list *out)
{
    pthread_mutex_lock(&lock);
    out->count = 0;
    out->list = NULL;
    int n = power ? read_networks(NULL, 0, NULL) : 0;
    network *w = n ? calloc(n, sizeof *w) : NULL;
    n = w ? read_networks(w, n, NULL) : 0;
    free(ssid_list);
    ssid_list = n ? calloc(n, sizeof *ssid_list) : NULL;
    for (int i = 0; ssid_list && i < n; i++) {
        memcpy(ssid_list[i].name, w[i].ssid, sizeof ssid_list[i].name);
        ssid_list[i].privacy = w[i].privacy;
        ssid_list[i].rssi = w[i].rssi;
    }
    if (ssid_list) { out->count = n; out->list = ssid_list; }
    free(w);
    pthread_mutex_unlock(&lock);
    return power;
}

int WLAN_ConnectAPEX(const char *ssid, const char *key, int type, int wep_key_type)
{
    pthread_mutex_lock(&lock);
    network w;
    int ok = power && ssid && read_networks(&w, 1, ssid)
             && (!w.privacy || (key && !strcmp(key, w.key)));
    ok = ok && save_profile(ssid, type, w.privacy ? key : "");
    snprintf(active, sizeof active, "%s", ok ? ssid : "");
    pthread_mutex_unlock(&lock);
    return ok ? 0 : -1;
}

int WLAN_ConnectAP(const char *ssid, const char *key, int type)
{
    return WLAN_ConnectAPEX(ssid, key, type, 2);
}

int WLAN_GetCurrentAPInfo(wlan_status *s)
{
    pthread_mutex_lock(&lock);
    network w;
    memset(s, 0, sizeof *s);
    memcpy(s->client_mac, client_mac, 6);
    if (!power) strcpy(s->card_state, "NOT INSERTED");
    else if (!associated(&w)) strcpy(s->card_state, "NOT ASSOCIATED");
    else {
        strcpy(s->card_state, "ASSOCIATED");
        memcpy(s->ssid, w.ssid, sizeof s->ssid);
        s->channel = w.channel;
        s->rssi = w.rssi;
        s->bitrate = w.bitrate;
        s->tx_power = 100;
        s->dtim = 1;
        s->beacon_period = 100;
        memcpy(s->client_ip, w.client_ip, 4);
        memcpy(s->ap_mac, w.ap_mac, 6);
        memcpy(s->ap_ip, w.ap_ip, 4);
    }
    pthread_mutex_unlock(&lock);
    return 0;
}

int WLAN_DeleteConfig(const char *name)
{
    pthread_mutex_lock(&lock);
    profile *p = find_profile(name);
    if (p) {
        if (!strcmp(active, name)) active[0] = 0;
        *p = profiles[--profile_count];
    }
    pthread_mutex_unlock(&lock);
    return p != NULL;
}

int WLAN_ActivateConfig(const char *name)
{
    pthread_mutex_lock(&lock);
    profile *p = find_profile(name);
    if (p) snprintf(active, sizeof active, "%s", p->name);
    pthread_mutex_unlock(&lock);
    return p != NULL;
}

int WLAN_GetAllConfigName(wlan_config_name_list *out)
{
    pthread_mutex_lock(&lock);
    free(name_list);
    name_list = profile_count ? calloc(profile_count, sizeof *name_list) : NULL;
    for (int i = 0; name_list && i < profile_count; i++)
        memcpy(name_list[i].name, profiles[i].name, sizeof name_list[i].name);
    out->count = name_list ? profile_count : 0;
    out->list = name_list;
    pthread_mutex_unlock(&lock);
    return 1;
}

int WLAN_ExportConfig(const char *path)
{
    char local[1024];
    device_path(path ? path : "", local, sizeof local);
    FILE *f = fopen(local, "w");
    if (!f) return 0;
    pthread_mutex_lock(&lock);
    fprintf(f, "# WLAN profiles: NAME TYPE KEY\n");
    for (int i = 0; i < profile_count; i++)
        fprintf(f, "%s %d %s\n", profiles[i].name, profiles[i].type,
                profiles[i].key[0] ? profiles[i].key : "-");
    pthread_mutex_unlock(&lock);
    return fclose(f) == 0;
}

int WLAN_ImportConfig(const char *path)
{
    char local[1024], line[1024], name[32], key[64];
    int type, added = 0;
    device_path(path ? path : "", local, sizeof local);
    FILE *f = fopen(local, "r");
    if (!f) return 0;
    pthread_mutex_lock(&lock);
    while (device_next_line(f, line, sizeof line))
        if (sscanf(line, "%31s %d %63s", name, &type, key) == 3)
            added += save_profile(name, type, strcmp(key, "-") ? key : "");
    pthread_mutex_unlock(&lock);
    fclose(f);
    return added > 0;
}

int WLAN_GetVersion(char *version, char *release)
{
    if (version) strcpy(version, WLAN_VERSION);
    if (release) strcpy(release, WLAN_RELEASE);
    return 1;
}
