/* Stand-in for M3System.dll, the device's system settings DLL that SystemNet wraps: every
 * SYSTEM_ function SystemNet imports.
 *
 * What the device is and senses comes from DEVICE_DIR/system.txt, read at each call; one
 * "key value" a line, every key optional:
 *   model    MODEL_TYPE name (e.g. MODEL_H20, DEVICE_M3SKY) or its number   default DEVICE_M3SKY
 *   serial   serial number                                                  default 00000000
 *   guid     GUID / UUID                          default 00000000-0000-0000-0000-000000000000
 *   os       OS version text                                                default Windows CE
 *   version  the DLL's version text                              default SysDLL Ver : stand-in
 *   scanner  scanner engine: 0 none, 1 1D scanner, 2 2D imager, 3 long range    default 0
 *   battery  battery life in percent                                            default 100
 *   power    AC (external power) or battery                                     default AC
 * Volume, phone volume, backlight level and time-outs, power time-outs, CPU clock, WLAN and
 * Bluetooth, vibrate and the G-sensor settings are held for the life of the process, from the
 * defaults below, and read back as last set. Keypad lock, sleep, reboot and clean boot are
 * recorded; reboot and clean boot also log on stderr. */
#include "device.h"
#include <strings.h>

/* SystemNet.MODEL_TYPE, in its order (the value is the index). */
static const char *models[] = {
    "DEVICE_M3SKY", "DEVICE_M3SKYSAM", "DEVICE_M3ORANGE", "DEVICE_M3SMARTCE", "DEVICE_M3SMARTWM",
    "DEVICE_M3T", "DEVICE_M3ORANGEPLUS_WM", "DEVICE_Pos", "DEVICE_MM3", "DEVICE_M3ORANGEPLUS_CE",
    "DEVICE_M3BLACK", "DEVICE_M3UL10_CE", "DEVICE_M3BLACK_CE",
    "MODEL_MC3190Z_AIRIFLEX", "MODEL_MC32N0_AIRIFLEX", "MODEL_MC75A", "MODEL_MC45_9MM",
    "MODEL_MC3190_AIRIFLEX", "MODEL_MC67_AIRIFLEX_MSP", "MODEL_MC67_NA_AIRIFLEX",
    "MODEL_MC67_NA_AIRIFLEX_MSP", "MODEL_H20", "MODEL_H27", "MODEL_H30", "MODEL_H12",
    "MODEL_H11F10", "MODEL_H40", "MODEL_H50", "MODEL_H70", "MODEL_POS6102_MOBILE",
    "MODEL_POS6102C", "MODEL_POS6302"
};

/* The value of key in DEVICE_DIR/system.txt, or def when the file or the key is absent. */
static void system_value(const char *key, const char *def, char *out, size_t size)
{
    snprintf(out, size, "%s", def);
    FILE *f = device_open("system.txt");
    if (!f) return;
    char line[512];
    size_t n = strlen(key);
    while (device_next_line(f, line, sizeof line))
        if (!strncmp(line, key, n) && (line[n] == ' ' || line[n] == '\t')) {
            const char *v = line + n + strspn(line + n, " \t");
            snprintf(out, size, "%s", v);
            break;
        }
    fclose(f);
}

static int system_number(const char *key, int def)
{
    char v[64];
    system_value(key, "", v, sizeof v);
    return *v ? atoi(v) : def;
}

/* The strings are copied into the caller's StringBuilder; SystemNet gives it room for more. */
#define TEXT_MAX 260
static int system_text(const char *key, const char *def, char *out)
{
    if (!out) return 0;
    system_value(key, def, out, TEXT_MAX);
    return 1;
}

typedef struct {
    int GsensorEnable;
    int DisplayRotate, MotionDisplayOff, MotionDisplayWakeup, MotionSleepOn, MotionSleepWakeup,
        MotionSleepOnPrevent, MotionStateCheck, DisPlayMenuCheck, SuspendMenuCheck;
} GSensor_PARAMS;

/* Settings the device keeps; index 0 of a time-out is battery power, 1 external power. */
static int backlight_on = 1, keypad_locked, vibrating, muted, sleeps, reboots, cleanboots;
static int volume = 3, phone_volume = 3, backlight_level = 6, cpu_clock = 0, wlan = 1, bluetooth = 1;
static int backlight_timeout[2] = { 30, 60 }, backlight_check[2] = { 1, 1 };
static int power_timeout[2] = { 180, 600 };
static GSensor_PARAMS gsensor = { 1, 1, 0, 0, 0, 0, 0, 0, 0, 0 };

int SYSTEM_BacklightOn(int on) { backlight_on = on != 0; return 1; }
int SYSTEM_KeypadLock(int on) { keypad_locked = on != 0; return 1; }
void SYSTEM_SetSleepMode(void) { sleeps++; }
int SYSTEM_Vibrate(int on) { vibrating = on != 0; return 1; }

void SYSTEM_Reboot(void)
{
    reboots++;
    fprintf(stderr, "M3System: reboot\n");
}

int SYSTEM_Cleanboot(int on)
{
    if (on) cleanboots++;
    fprintf(stderr, "M3System: clean boot %s\n", on ? "on" : "off");
    return 1;
}

void SYSTEM_VolumeMute(void) { muted = 1; }
void SYSTEM_SetVolumeLevel(int level) { volume = level; muted = 0; }
int SYSTEM_GetVolumeLevel(void) { return volume; }
void SYSTEM_SetPhoneVolumeLevel(int level) { phone_volume = level; }
int SYSTEM_GetPhoneVolumeLevel(void) { return phone_volume; }
void SYSTEM_SetBacklightlevel(int level) { backlight_level = level; }
int SYSTEM_GetBacklightlevel(void) { return backlight_level; }

int SYSTEM_SetPowerTimeOut(int type, int timeout)
{
    if (type != 0 && type != 1) return 0;
    power_timeout[type] = timeout;
    return 1;
}

int SYSTEM_GetPowerTimeOut(int type) { return type == 0 || type == 1 ? power_timeout[type] : 0; }

/* bCheck off: the backlight stays on whatever the time-out, and 0 is read back. */
int SYSTEM_SetBackLightTimeOut(int type, int check, int timeout)
{
    if (type != 0 && type != 1) return 0;
    backlight_check[type] = check != 0;
    backlight_timeout[type] = timeout;
    return 1;
}

int SYSTEM_GetBackLightTimeOut(int type)
{
    if (type != 0 && type != 1) return 0;
    return backlight_check[type] ? backlight_timeout[type] : 0;
}

/* The clock is the model's CPU table index (SystemNet's *_CPUTYPE enums, 0..4 at most). */
int SYSTEM_SetCpuClock(int index)
{
    if (index < 0 || index > 4) return 0;
    cpu_clock = index;
    return 1;
}

int SYSTEM_GetCpuClock(intptr_t *clock)
{
    if (clock) *clock = cpu_clock;
    return cpu_clock;
}

int SYSTEM_SetWlan(int on) { wlan = on != 0; return 1; }
int SYSTEM_GetWlan(void) { return wlan; }
int SYSTEM_SetBluetooth(int on) { bluetooth = on != 0; return 1; }
int SYSTEM_GetBluetooth(void) { return bluetooth; }

int SYSTEM_GetBatteryState(void)
{
    char v[32];
    system_value("power", "AC", v, sizeof v);
    return !strcasecmp(v, "AC");
}

int SYSTEM_GetBatteryLifePercent(void) { return system_number("battery", 100); }

int SYSTEM_GetSerialNumber(char *out) { return system_text("serial", "00000000", out); }
int SYSTEM_GetGUID(char *out) { return system_text("guid", "00000000-0000-0000-0000-000000000000", out); }
int SYSTEM_GetOSVersionInfo(char *out) { return system_text("os", "Windows CE", out); }
int SYSTEM_GetVersionInfo(char *out) { return system_text("version", "SysDLL Ver : stand-in", out); }

int SYSTEM_GetGSensorValue(GSensor_PARAMS *p)
{
    if (!p) return 0;
    *p = gsensor;
    return 1;
}

int SYSTEM_SetGSensorValue(const GSensor_PARAMS *p)
{
    if (!p) return 0;
    gsensor = *p;
    return 1;
}

int SYSTEM_GetDeviceInfo(void)
{
    char v[64];
    system_value("model", "", v, sizeof v);
    if (*v >= '0' && *v <= '9') return atoi(v);
    for (int i = 0; i < (int)(sizeof models / sizeof *models); i++)
        if (!strcmp(v, models[i])) return i;
    return 0;
}

int SYSTEM_GetScannerType(void) { return system_number("scanner", 0); }
