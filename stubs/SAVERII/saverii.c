/* Stand-in for SAVERII.dll, the USB driver of the older SaverX units (3X90, 9X30, 3D15, 3M30...).
 * It simulates the units that the environment variable SAVER_SIM_UNITS names (comma list such as
 * "3X90,9X30"; AT/AM entries belong to the SaverDevice stand-in and are skipped here). Each unit
 * keeps the setup image, clock, attachment, calibration, battery data and cell number it is sent
 * and returns them. While a unit runs it takes one timer event per wakeup interval of its clock
 * and one signal event (a half-sine shock) per hour; _EventData writes them as an .SXd file in the
 * layout described in 008's SaverXDataReaderClass.vb. It exports only the entry points that the
 * program reaches through SaverXCom. */
#include <math.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <stdint.h>
#include <sys/stat.h>
#include <sys/time.h>

#define MAXU 16
#define FLASH_BLOCK 0x4200

typedef struct {
    int type, nch, running, reset;
    char id[17], hw[17], fw[17], boot[17], battID[17], cell[41];
    double clockOff, runStart, stopAt, delayStart, calDate, battDate;
    int started, hasSetup, battCap, cal[248], attLen;
    unsigned char setup[768], *att, flashBuf[FLASH_BLOCK], flash[0x8000 + FLASH_BLOCK];
} Unit;

static Unit units[MAXU];
static int nUnits, selected = -1, started, popups, allocation;

static const struct { const char *name; int type, nch; } kinds[] = {
    {"3X365", 2, 3}, {"9X30", 3, 9}, {"3X90", 4, 3}, {"3D15", 6, 3}, {"3M30", 8, 3},
    {"3M30PLUS", 9, 3}, {"3X90ER", 10, 3}};

static double hostNow(void) {          /* OLE Automation date, UTC */
    struct timeval tv;
    gettimeofday(&tv, NULL);
    return 25569.0 + (tv.tv_sec + tv.tv_usec / 1e6) / 86400.0;
}
static double unitNow(Unit *u) { return hostNow() + u->clockOff; }
static float word(Unit *u, int i) { float f; memcpy(&f, u->setup + 4 * i, 4); return f; }

/* Returns s in the BSTR the caller pre-sized with spaces, shortened to s's length (Mono frees
 * BSTRs with its own allocator, so the string stays in the caller's allocation). */
static void putBstr(uint16_t **b, const char *s) {
    uint32_t n = (*b) ? ((uint32_t *)*b)[-1] / 2 : 0, i;
    for (i = 0; i < n && s[i]; i++) (*b)[i] = (uint16_t)(unsigned char)s[i];
    if (*b) { (*b)[i] = 0; ((uint32_t *)*b)[-1] = 2 * i; }
}
static Unit *cur(void) { return started && selected >= 0 ? &units[selected] : NULL; }

int _StartSaverDLL(const char *appPath) {
    char list[256], *tok, *save;
    const char *env = getenv("SAVER_SIM_UNITS");
    (void)appPath;
    nUnits = 0; selected = -1; started = 1; allocation = 0;
    snprintf(list, sizeof list, "%s", env ? env : "");
    for (tok = strtok_r(list, ", ", &save); tok && nUnits < MAXU; tok = strtok_r(NULL, ", ", &save)) {
        size_t k;
        for (char *c = tok; *c; c++) if (*c >= 'a' && *c <= 'z') *c -= 32;
        for (k = 0; k < sizeof kinds / sizeof kinds[0] && strcmp(kinds[k].name, tok); k++) ;
        if (k == sizeof kinds / sizeof kinds[0]) continue;
        Unit *u = &units[nUnits];
        free(u->att);
        memset(u, 0, sizeof *u);
        u->type = kinds[k].type; u->nch = kinds[k].nch;
        snprintf(u->id, 17, "SIM%s-%d", tok, ++nUnits);
        strcpy(u->hw, "REV C"); strcpy(u->fw, "SaverX 02.10"); strcpy(u->boot, "BOOT 01.02");
        strcpy(u->battID, "Alkaline");
        u->battCap = 50;
        u->calDate = u->battDate = floor(hostNow()) - 100;
    }
    return 1;
}
int _StopSaverDLL(void) { started = 0; selected = -1; return 1; }
int _PopupErrorControl(int enable) { popups = enable; return 1; }

int _DriverInfo(uint16_t **rev, double *date) {
    static const char *mon = "JanFebMarAprMayJunJulAugSepOctNovDec";
    char m[4]; int d, y;
    sscanf(__DATE__, "%3s %d %d", m, &d, &y);
    int mo = (int)(strstr(mon, m) - mon) / 3 + 1, a = (14 - mo) / 12, yy = y + 4800 - a;
    long jdn = d + (153 * (mo + 12 * a - 3) + 2) / 5 + 365L * yy + yy / 4 - yy / 100 + yy / 400 - 32045;
    putBstr(rev, "1,0,0");
    *date = jdn - 2415019L;           /* Julian day number to OLE date */
    return 1;
}

int _SelectInstrument(int select, int *count, int *handles) {
    int i;
    if (!started) return 0;
    *count = nUnits;
    for (i = 0; i < nUnits; i++) handles[i] = i + 1;
    if (select == 0) return nUnits > 0;
    if (select < 1 || select > nUnits) return 0;
    selected = select - 1;
    return 1;
}
int _InitiateComm(void) { Unit *u = cur(); return u && !u->reset; }

static void runMode(Unit *u, int start, int clear) {
    if (start && (clear || !u->started)) { u->runStart = unitNow(u); u->started = 1; }
    if (!start && u->running) u->stopAt = unitNow(u);
    u->running = start;
}
int _StartStop(int start, int clear) {
    Unit *u = cur();
    if (!u) return 0;
    runMode(u, start, clear);
    return 1;
}
int _EndSession(int mode) {     /* 0 sleep, 1 run with clear, 2 run without clear, 3 no change */
    Unit *u = cur();
    if (!u) return 0;
    if (mode == 0) runMode(u, 0, 0);
    if (mode == 1 || mode == 2) runMode(u, 1, mode == 1);
    return 1;
}

int _UnitClock(int write, double *t) {
    Unit *u = cur();
    if (!u) return 0;
    if (write) u->clockOff = *t - hostNow(); else *t = unitNow(u);
    return 1;
}

/* Events held in memory 0 (signal) or 1 (timer): count, first kept index, spacing in days. */
static int events(Unit *u, int mem, int *first, double *step, double *t0) {
    float prot = word(u, mem ? 10 : 3), max = word(u, mem ? 12 : 5);
    *step = mem ? word(u, 13) / 86400.0 : 1 / 24.0;
    *first = 0;
    *t0 = u->runStart;
    if (word(u, 1) == 2 && u->delayStart > *t0) *t0 = u->delayStart;
    double end = u->running ? unitNow(u) : u->stopAt;
    if (!u->hasSetup || !u->started || prot == 0 || *step <= 0 || end <= *t0) return 0;
    long total = (long)((end - *t0) / *step);
    if (total > max) { if (prot != 1) *first = (int)(total - max); total = (long)max; }
    return (int)total;
}

int _StatusAndID(int *connected, uint16_t **id, uint16_t **hw, uint16_t **fw, uint16_t **boot,
                 double *time, double *battDate, int *w) {
    Unit *u = cur();
    int f; double s, t;
    if (!u) return 0;
    *connected = 1;
    putBstr(id, u->id); putBstr(hw, u->hw); putBstr(fw, u->fw); putBstr(boot, u->boot);
    *time = unitNow(u); *battDate = u->battDate;
    w[0] = u->type; w[1] = u->running ? 2 : 1; w[2] = 0; w[3] = 1; w[4] = u->battCap;
    w[5] = (int)word(u, 5); w[6] = events(u, 0, &f, &s, &t);
    w[7] = (int)word(u, 12); w[8] = events(u, 1, &f, &s, &t);
    w[9] = 8192;                      /* 16 KB blocks: 128 MB */
    return 1;
}

int _CalibrationInformation(double *calDate, int *info) {
    Unit *u = cur();
    if (!u) return 0;
    *calDate = u->calDate;
    memcpy(info, u->cal, sizeof u->cal);
    return 1;
}

int _InstallCalOrBatt(int changeCal, int *cal, double calDate, int changeBatt, const char *battID,
                      double battDate, int battCap, double *curDate, uint16_t **curID, int *curCap) {
    Unit *u = cur();
    if (!u) return 0;
    if (changeCal) { memcpy(u->cal, cal, sizeof u->cal); u->calDate = calDate; }
    if (changeBatt) {
        snprintf(u->battID, 17, "%s", battID);
        u->battDate = battDate; u->battCap = battCap;
    }
    *curDate = u->battDate; putBstr(curID, u->battID); *curCap = u->battCap;
    return 1;
}

int _AssignCellPhoneNumber(short change, const char *number, uint16_t **current) {
    Unit *u = cur();
    if (!u) return 0;
    if (change) snprintf(u->cell, sizeof u->cell, "%s", number);
    putBstr(current, u->cell);
    return 1;
}

int _AllocationForUserUpdates(int change, int newSize, int *current) {
    if (change) allocation = newSize;
    *current = allocation;
    return 1;
}

/* Bytes one event takes: a 64-byte header plus 16-bit samples of the channels in its group. */
static double eventBytes(const unsigned char *cfg, int mem) {
    float w[192]; int c, n = 0;
    memcpy(w, cfg, sizeof w);
    for (c = 0; c < 9; c++) if (w[48 + 16 * c] != 0 && w[48 + 16 * c + (mem ? 9 : 4)] != 0) n++;
    return 64 + 2.0 * n * (mem ? w[14] : w[6] + w[7]);
}
int _EstimateEventCounts(float sigPct, int attachSize, const unsigned char *cfg, float *maxSig,
                         float *maxTimer, int unitType, int kbytes) {
    double mem = kbytes * 1024.0 - attachSize - allocation;
    (void)unitType;
    if (mem < 0) mem = 0;
    *maxSig = (float)floor(mem * sigPct / 100 / eventBytes(cfg, 0));
    *maxTimer = (float)floor(mem * (100 - sigPct) / 100 / eventBytes(cfg, 1));
    return 1;
}

int _DataCollectionSetup(const unsigned char *cfg, double delayedStart, int setClock, double newTime,
                         int attSize, const unsigned char *att) {
    Unit *u = cur();
    if (!u || attSize < 0 || (allocation > 0 && attSize > allocation)) return 0;
    memcpy(u->setup, cfg, sizeof u->setup);
    u->hasSetup = 1; u->delayStart = delayedStart;
    if (setClock) u->clockOff = newTime - hostNow();
    free(u->att);
    u->att = malloc(attSize + 1);
    memcpy(u->att, att, attSize);
    u->attLen = attSize;
    u->running = u->started = 0;       /* a new setup clears the event memory */
    return 1;
}

int _ChangeUserAttachment(int size, const unsigned char *att, int *err) {
    Unit *u = cur();
    *err = 0;
    if (!u) return 0;
    if (size < 0 || (allocation > 0 && size > allocation)) { *err = 1; return 0; }
    free(u->att);
    u->att = malloc(size + 1);
    memcpy(u->att, att, size);
    u->attLen = size;
    return 1;
}

int _RetrieveUserAttachment(int getSize, int *size, int *returned, unsigned char *buf) {
    Unit *u = cur();
    if (!u) return 0;
    if (getSize) { *size = u->attLen; *returned = 0; return 1; }
    *returned = *size < u->attLen ? *size : u->attLen;
    memcpy(buf, u->att, *returned);
    return 1;
}

int _ResetControl(unsigned char code) {
    Unit *u = cur();
    if (!u) return 0;
    if (code == 240) { u->reset = 1; return 1; }
    if (code == 15 && u->reset) { u->reset = 0; return 1; }
    return 0;
}

int _FlashMemoryAccess(unsigned char code, int count, int addr, unsigned char *data, int *done) {
    Unit *u = cur();
    *done = 0;
    if (!u || u->reset) return 0;
    if (code == 0x33 && addr >= 0 && count >= 0 && addr + count <= FLASH_BLOCK) {
        memcpy(u->flashBuf + addr, data, count); *done = count; return 1;
    }
    if (code == 0x44 && addr >= 0 && addr <= 0x8000) {
        memcpy(u->flash + addr, u->flashBuf, FLASH_BLOCK); *done = FLASH_BLOCK; return 1;
    }
    return 0;
}

/* Loads a firmware file of Intel HEX records. *code: 0 loaded, 1 no unit, 2 file missing or
 * without records, 3 a record that is not ':' and hex bytes summing to zero. The file's date and
 * name come back with the unit's revisions. */
int _UpdateFirmware(int change, const char *fileName, int *code, double *fileDate, uint16_t **title,
                    uint16_t **fwRev, uint16_t **bootRev) {
    Unit *u = cur();
    struct stat st;
    char line[1024];
    int records = 0;
    FILE *f;
    (void)change;
    *code = 1;
    if (!u) return 0;
    *code = 2;
    if (stat(fileName, &st) || !(f = fopen(fileName, "r"))) return 0;
    *fileDate = 25569.0 + st.st_mtime / 86400.0;
    putBstr(title, strrchr(fileName, '/') ? strrchr(fileName, '/') + 1 : fileName);
    putBstr(fwRev, u->fw); putBstr(bootRev, u->boot);
    while (fgets(line, sizeof line, f)) {
        size_t n = strcspn(line, "\r\n"), i;
        unsigned sum = 0, b;
        if (!n) continue;
        if (line[0] != ':' || n % 2 == 0 || strspn(line + 1, "0123456789abcdefABCDEF") < n - 1) { records = -1; break; }
        for (i = 1; i < n; i += 2) { sscanf(line + i, "%2x", &b); sum += b; }
        if (sum & 0xff) { records = -1; break; }
        records++;
    }
    fclose(f);
    *code = records < 0 ? 3 : records ? 0 : 2;
    return *code == 0;
}

/* ---- .SXd writer ---- */
static void put32(FILE *f, int32_t v) { fwrite(&v, 4, 1, f); }
static void put16(FILE *f, int16_t v) { fwrite(&v, 2, 1, f); }
static void putF(FILE *f, float v) { fwrite(&v, 4, 1, f); }
static void putS(FILE *f, const char *s) { char b[16] = {0}; memcpy(b, s, strnlen(s, 16)); fwrite(b, 16, 1, f); }

static int chanMap(Unit *u, int mem, int slot) {          /* slot 4/9 dynamic, 5/10 static */
    int c, map = 0;
    for (c = 0; c < u->nch; c++)
        if (word(u, 48 + 16 * c) != 0 && word(u, 48 + 16 * c + slot + (mem ? 5 : 0)) != 0) map |= 1 << c;
    return map;
}
static int bits(int m) { int n = 0; for (; m; m >>= 1) n += m & 1; return n; }
static long recordSize(Unit *u, int mem) {
    int nd = bits(chanMap(u, mem, 4));
    return 38 + 2L * bits(chanMap(u, mem, 5)) + 4L * nd + 2L * nd * (long)word(u, mem ? 14 : 6) +
           (mem ? 0 : 2L * nd * (long)word(u, 7));
}

static void writeEvent(FILE *f, Unit *u, int mem, int k, double t) {
    int dyn = chanMap(u, mem, 4), sta = chanMap(u, mem, 5), c, i;
    int n = (int)word(u, mem ? 14 : 6) + (mem ? 0 : (int)word(u, 7)), pre = (int)word(u, 6);
    float rate = word(u, mem ? 11 : 4), trh = word(u, mem ? 17 : 16);
    long day = (long)floor(t), a = day + 2415019L + 32044, b = (4 * a + 3) / 146097;
    long cc = a - 146097 * b / 4, d = (4 * cc + 3) / 1461, e = cc - 1461 * d / 4, m = (5 * e + 2) / 153;
    long secs = lround((t - day) * 86400);
    if (secs >= 86400) secs = 86399;
    put16(f, (int16_t)(100 * b + d - 4800 + m / 10));
    fputc((int)(m + 3 - 12 * (m / 10)), f); fputc((int)(e - (153 * m + 2) / 5 + 1), f);
    fputc((int)(secs / 3600), f); fputc((int)(secs / 60 % 60), f); fputc((int)(secs % 60), f);
    fputc(0, f); fputc(255, f); fputc(0, f); fputc(255, f); fputc((int)word(u, 0), f);
    putF(f, rate); put32(f, n);
    putF(f, ((int)trh & 1) ? 20 + (k % 10) * 0.5f : 1000); putF(f, ((int)trh & 2) ? 45 + k % 10 : 1000);
    put32(f, dyn); put32(f, sta); put16(f, 0);
    for (c = 0; c < bits(sta); c++) put16(f, 0);
    for (c = 0; c < u->nch; c++) if (dyn >> c & 1) putF(f, word(u, 48 + 16 * c + 1));
    for (c = 0; c < u->nch; c++) {
        if (!(dyn >> c & 1)) continue;
        for (i = 0; i < n; i++) {
            double v;
            if (mem) v = 0.01 * (1 + k % 4) * sin(2 * M_PI * 10 * i / rate);
            else {                     /* 10 ms half-sine at the trigger point, strongest on one axis */
                double x = (i - pre) * 100.0 / rate;
                v = (x >= 0 && x < 1) ? (0.2 + 0.1 * (k % 5)) * sin(M_PI * x) * (c == k % u->nch ? 1 : 0.25) : 0;
            }
            put16(f, (int16_t)lround(v * 32767));
        }
    }
}

int _EventData(const char *fileName, int showProgress, int *lost, int *cancelled) {
    Unit *u = cur();
    char path[4096], *p;
    int first[2], cnt[2], mem, k;
    double step[2], t0[2];
    (void)showProgress;
    *cancelled = 0; *lost = 0;
    if (!u) return 0;
    snprintf(path, sizeof path, "%s", fileName);
    for (p = path; *p; p++) if (*p == '\\') *p = '/';
    FILE *f = fopen(path, "wb");
    if (!f) return 0;
    for (mem = 0; mem < 2; mem++) {
        cnt[mem] = events(u, mem, &first[mem], &step[mem], &t0[mem]);
        *lost += first[mem];
    }
    long off = 88 + 4L * (cnt[0] + cnt[1]);
    fwrite("SXd1", 4, 1, f); put32(f, u->type);
    putS(f, u->id); putS(f, u->fw); putS(f, u->boot); putS(f, u->hw);
    put32(f, cnt[0]); put32(f, cnt[1]); put32(f, u->attLen ? (int32_t)off : 0); put32(f, u->attLen);
    off += u->attLen;
    for (mem = 0; mem < 2; mem++)
        for (k = 0; k < cnt[mem]; k++, off += recordSize(u, mem)) put32(f, (int32_t)off);
    fwrite(u->att, 1, u->attLen, f);
    for (mem = 0; mem < 2; mem++)
        for (k = 0; k < cnt[mem]; k++)
            writeEvent(f, u, mem, first[mem] + k, t0[mem] + (first[mem] + k + 1) * step[mem]);
    return fclose(f) == 0;
}

/* In-place transform of DataSize points; afterwards Real holds each bin's RMS amplitude and Imag
 * its phase. A nonzero WindowType applies a Hann window scaled to keep the signal's RMS. */
int _FourierTransform(int windowType, int n, int complexData, float *re, float *im) {
    double *xr = malloc(n * sizeof(double)), *xi = malloc(n * sizeof(double));
    int k, j, idx;
    if (n <= 0 || !xr || !xi) { free(xr); free(xi); return 0; }
    for (j = 0; j < n; j++) {
        double w = windowType ? sqrt(8.0 / 3) * 0.5 * (1 - cos(2 * M_PI * j / n)) : 1;
        xr[j] = re[j] * w; xi[j] = complexData ? im[j] * w : 0;
    }
    if ((n & (n - 1)) == 0) {          /* radix-2 in place */
        for (j = 1, k = 0; j < n; j++) {
            int bit = n >> 1;
            for (; k & bit; bit >>= 1) k ^= bit;
            k ^= bit;
            if (j < k) { double t = xr[j]; xr[j] = xr[k]; xr[k] = t; t = xi[j]; xi[j] = xi[k]; xi[k] = t; }
        }
        for (int len = 2; len <= n; len <<= 1)
            for (int i = 0; i < n; i += len)
                for (j = 0; j < len / 2; j++) {
                    double a = -2 * M_PI * j / len, wr = cos(a), wi = sin(a);
                    double *ur = &xr[i + j], *ui = &xi[i + j], *vr = &xr[i + j + len / 2], *vi = &xi[i + j + len / 2];
                    double tr = *vr * wr - *vi * wi, ti = *vr * wi + *vi * wr;
                    *vr = *ur - tr; *vi = *ui - ti; *ur += tr; *ui += ti;
                }
        for (k = 0; k < n; k++) { re[k] = (float)xr[k]; im[k] = (float)xi[k]; }
    } else {                           /* direct transform with a table of the n twiddles */
        double *c = malloc(n * sizeof(double)), *s = malloc(n * sizeof(double));
        for (j = 0; j < n; j++) { c[j] = cos(-2 * M_PI * j / n); s[j] = sin(-2 * M_PI * j / n); }
        for (k = 0; k < n; k++) {
            double sr = 0, si = 0;
            for (j = 0, idx = 0; j < n; j++, idx = (idx + k) % n) {
                sr += xr[j] * c[idx] - xi[j] * s[idx]; si += xr[j] * s[idx] + xi[j] * c[idx];
            }
            re[k] = (float)sr; im[k] = (float)si;
        }
        free(c); free(s);
    }
    for (k = 0; k < n; k++) {
        double mag = hypot(re[k], im[k]) / n * (k ? M_SQRT2 : 1), ph = atan2(im[k], re[k]);
        re[k] = (float)mag; im[k] = (float)ph;
    }
    free(xr); free(xi);
    return 1;
}
