/*
 * DSOSDK.c - a plain stand-in for the oscilloscope maker's native DSOSDK.dll, which needs the
 * USB device and its Windows driver. It simulates one two-channel device and exports only the
 * functions that Form1 calls, with the prototypes that DSOSDK_Class.vb's comments give. The
 * build (src/DSOSDKVB2008.vbproj) compiles it with gcc into a shared library named DSOSDK.dll
 * beside the program, where Mono finds it.
 *
 * uDsoSDKReadIniFile reads these keys, one "Key=Value" per line (other lines are ignored):
 *   RecordLength        samples per channel, at least 2
 *   Ch1VoltDiv_uV       channel 1 volt/div in uV, at least 1 (Ch2VoltDiv_uV likewise)
 *   Ch1Probe            channel 1 probe factor, at least 1 (Ch2Probe likewise)
 *   Ch1Amplitude_uV     amplitude of the sine at channel 1's probe, in uV (Ch2Amplitude_uV)
 *   Ch1Cycles           cycles of that sine per record (Ch2Cycles likewise)
 */
#include <math.h>
#include <stdbool.h>
#include <stdio.h>
#include <string.h>

enum { VOLTDIV, PROBE, AMPLITUDE, CYCLES };
static const char *keys[] = {"VoltDiv_uV", "Probe", "Amplitude_uV", "Cycles"};

typedef struct {
    int iRecordLength;
    double dbCh[4][2]; /* indexed by the enum above, then by channel */
} Settings;

/* Before any file is read: 1000 samples, 1 V/div, probe 10 and no signal. */
static Settings settings = {1000, {{1000000, 1000000}, {10, 10}, {0, 0}, {0, 0}}};
static int fOpen = 0, fReady = 0;
static double dbPhase = 0;

int uDsoSDKInit(void)
{
    fOpen = 1;
    return 1;
}

bool uDsoSDKShutdown(void)
{
    if (!fOpen)
        return 0;
    fOpen = fReady = 0;
    return 1;
}

bool uDsoSDKReadIniFile(char *szFilePathName)
{
    Settings s = settings;
    char line[256], key[64];
    double value;
    int ch, k;
    FILE *f = fopen(szFilePathName, "r");

    if (!f)
        return 0;
    while (fgets(line, sizeof line, f)) {
        if (sscanf(line, " %63[^= ] = %lf", key, &value) != 2)
            continue;
        if (strcmp(key, "RecordLength") == 0)
            s.iRecordLength = (int)value;
        else if (strncmp(key, "Ch", 2) == 0 && (key[2] == '1' || key[2] == '2')) {
            ch = key[2] - '1';
            for (k = 0; k < 4; k++)
                if (strcmp(key + 3, keys[k]) == 0)
                    s.dbCh[k][ch] = value;
        }
    }
    fclose(f);
    if (s.iRecordLength < 2 || s.dbCh[VOLTDIV][0] < 1 || s.dbCh[VOLTDIV][1] < 1 ||
        s.dbCh[PROBE][0] < 1 || s.dbCh[PROBE][1] < 1)
        return 0;
    settings = s;
    return 1;
}

/* Arms one acquisition; the simulated signal is free-running, so each one starts at a later
 * phase than the one before, and it is complete at once. */
bool uDsoSDKCaptureEx(void)
{
    if (!fOpen)
        return 0;
    dbPhase += 0.5;
    fReady = 1;
    return 1;
}

bool uDsoSDKDataReady(void)
{
    return fOpen && fReady;
}

bool uDsoSDKStop(void)
{
    if (!fOpen)
        return 0;
    fReady = 0;
    return 1;
}

bool uDsoSDKGetRecordLength(int *iRecordLength)
{
    *iRecordLength = settings.iRecordLength;
    return 1;
}

bool uDsoSDKGetVoltDiv(int iCh, int *iVoltDiv_uV)
{
    if (iCh < 0 || iCh > 1)
        return 0;
    *iVoltDiv_uV = (int)settings.dbCh[VOLTDIV][iCh];
    return 1;
}

/* Writes the record length's samples of channel 1, then as many of channel 2, in uV, and each
 * channel's probe factor. */
bool uDsoSDKReadDbl_uv(int iDev, int *iFlag, double *lpdbDst, int *iProbe)
{
    int ch, i, n = settings.iRecordLength;

    if (!fOpen)
        return 0;
    for (ch = 0; ch < 2; ch++) {
        for (i = 0; i < n; i++)
            lpdbDst[ch * n + i] = settings.dbCh[AMPLITUDE][ch] *
                sin(2 * M_PI * settings.dbCh[CYCLES][ch] * i / n + dbPhase);
        iProbe[ch] = (int)settings.dbCh[PROBE][ch];
    }
    return 1;
}
