/* Stand-in for coredll, the system library of the Windows Mobile device, built into
   libcoredll.so so that Mono finds it for DllImport("coredll"). It stands in for the
   device's battery: each call reads the battery's state anew from the key=value file that
   COREDLL_BATTERY names (a field left out is 0); with no readable file a read fails. */
#include <stdio.h>
#include <stdint.h>
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>

typedef struct {
    uint8_t ACLineStatus;
    uint8_t BatteryFlag;
    uint8_t BatteryLifePercent;
    uint8_t Reserved1;
    uint32_t BatteryLifeTime;
    uint32_t BatteryFullLifeTime;
    uint8_t Reserved2;
    uint8_t BackupBatteryFlag;
    uint8_t BackupBatteryLifePercent;
    uint8_t Reserved3;
    uint32_t BackupBatteryLifeTime;
    uint32_t BackupBatteryFullLifeTime;
} SYSTEM_POWER_STATUS_EX;

/* SYSTEM_POWER_STATUS_EX2 begins with the fields of SYSTEM_POWER_STATUS_EX. */
typedef struct {
    SYSTEM_POWER_STATUS_EX ex;
    uint32_t BatteryVoltage;
    uint32_t BatteryCurrent;
    uint32_t BatteryAverageCurrent;
    uint32_t BatteryAverageInterval;
    uint32_t BatterymAHourConsumed;
    uint32_t BatteryTemperature;
    uint32_t BackupBatteryVoltage;
    uint8_t BatteryChemistry;
} SYSTEM_POWER_STATUS_EX2;

/* Fills s from the state file; returns 0 when there is none to read. */
static int read_state(SYSTEM_POWER_STATUS_EX2 *s)
{
    const char *path = getenv("COREDLL_BATTERY");
    FILE *f = path ? fopen(path, "r") : NULL;
    char key[64];
    unsigned long value;

    if (!f)
        return 0;
    memset(s, 0, sizeof *s);
    while (fscanf(f, " %63[^=\n]=%lu", key, &value) == 2) {
        if (!strcmp(key, "BatteryLifePercent"))
            s->ex.BatteryLifePercent = (uint8_t)value;
        else if (!strcmp(key, "BatteryLifeTime"))
            s->ex.BatteryLifeTime = (uint32_t)value;
        else if (!strcmp(key, "BatteryFullLifeTime"))
            s->ex.BatteryFullLifeTime = (uint32_t)value;
        else if (!strcmp(key, "BackupBatteryLifePercent"))
            s->ex.BackupBatteryLifePercent = (uint8_t)value;
    }
    fclose(f);
    return 1;
}

uint32_t GetSystemPowerStatusEx(SYSTEM_POWER_STATUS_EX *p, int fUpdate)
{
    SYSTEM_POWER_STATUS_EX2 s;

    if (!read_state(&s))
        return 0;
    *p = s.ex;
    return 1;
}

uint32_t GetSystemPowerStatusEx2(SYSTEM_POWER_STATUS_EX2 *p, uint32_t dwLen, int fUpdate)
{
    SYSTEM_POWER_STATUS_EX2 s;
    uint32_t n = dwLen < sizeof s ? dwLen : sizeof s;

    if (!read_state(&s))
        return 0;
    memcpy(p, &s, n);
    return n;
}

/* Makes the shortcut file at szShortcut naming szTarget, in the device's form "length#target".
   The device's paths land on this machine with '\' turned into '/'; the shortcut's folders
   (\Windows\Desktop on the device) are made where missing. */
int32_t SHCreateShortcut(const char *szShortcut, const char *szTarget)
{
    char *path = strdup(szShortcut);
    char *c;
    FILE *f;

    for (c = path; *c; c++)
        if (*c == '\\')
            *c = '/';
    for (c = strchr(path + 1, '/'); c; c = strchr(c + 1, '/')) {
        *c = '\0';
        mkdir(path, 0755);
        *c = '/';
    }
    f = fopen(path, "w");
    free(path);
    if (!f)
        return 0;
    fprintf(f, "%d#%s", (int)strlen(szTarget), szTarget);
    return fclose(f) == 0;
}
