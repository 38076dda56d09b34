/*
 * Stand-in for QstTune.dll, the interface to the board's fan/thermal controller. That device
 * and its driver can't be had here, so this library plays a small controller: it keeps the
 * controller's settings (sensors, fan controllers, fans, weightings, gains, DTS parameters),
 * reads and writes them as .ini text, commits them to a state file that the next start reads
 * (QSTTUNE_STATE, else $HOME/.qsttune.state), logs readings, and computes its readings from a
 * small first-order thermal model in wall-clock time.
 * Build: gcc -shared -fPIC -O2 -o libQstTune.so QstTune.c -lm -lpthread
 */
#define _GNU_SOURCE
#include <locale.h>
#include <math.h>
#include <pthread.h>
#include <stddef.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>
#include <unistd.h>

#define NT 6            /* temperature sensors */
#define NP 3            /* fan controllers (PWM outputs) */
#define NF 4            /* fans (tachometers); fan i belongs to controller i % NP */
#define NPT 6           /* DTS Psi/RPM points */
#define BAD (-1000)     /* "no reading" / bad index */
#define AMBIENT 25.0f   /* room temperature of the model */
#define TAU_T 12.0f     /* sensor time constant, s */
#define TAU_D 3.0f      /* automatic duty time constant, s */
#define TAU_R 2.0f      /* fan speed time constant, s */
#define BAND 30.0f      /* automatic duty rises over the last BAND degrees below a limit */
#define RPM_PER_DUTY 30.0f

enum { G_MAIN = 1, G_DTS = 2, G_STATE = 4 };

struct cfg {
    int tusage[NT], tdis[NT];
    float tlimit[NT], kp[NT], ki[NT], kd[NT], cslope[NT], coffset[NT];
    int fusage[NF];
    int pusage[NP], pmode[NP], pfreq[NP];
    float pmin[NP], pon[NP], pmax[NP], weight[NP][NT];
    float dkp, dki, dkd;
    int amb, afan;
    float maxamb, tcs, tco, tms, tmo, psi[NPT];
    int rpm[NPT];
    int tuned;
};

/* Defaults: sensor 0 CPU core, 1 MCH, 2 ICH, 3 VR, 4 memory, 5 system ambient (DTS ambient);
 * controllers CPU fan, chassis fan, chassis outlet fan; mode 0 = "Min", 1 = "Off";
 * frequency is the code 0..4 for 10, 23, 38, 62, 94 Hz. */
static const struct cfg DEF = {
    .tusage = {1, 4, 3, 5, 6, 8},
    .tlimit = {90, 85, 85, 95, 80, 45},
    .kp = {1.5f, 1.5f, 1.5f, 1.5f, 1.5f, 1.5f},
    .ki = {7.5f, 7.5f, 7.5f, 7.5f, 7.5f, 7.5f},
    .kd = {200, 200, 200, 200, 200, 200},
    .cslope = {1, 1, 1, 1, 1, 1},
    .fusage = {1, 5, 7, 2},
    .pusage = {1, 5, 7},
    .pfreq = {3, 3, 3},
    .pmin = {30, 30, 30}, .pon = {35, 35, 35}, .pmax = {100, 100, 100},
    .weight = {{100, 50, 20, 60, 30, 0}, {60, 100, 80, 50, 80, 0}, {30, 40, 100, 30, 60, 0}},
    .dkp = 1.5f, .dki = 7.5f, .dkd = 200,
    .amb = 5, .afan = 0,
    .maxamb = 35, .tcs = 0.02f, .tco = 0.08f, .tms = 0.03f, .tmo = 0.09f,
    .psi = {0.20f, 0.26f, 0.32f, 0.38f, 0.44f, 0.50f},
    .rpm = {1000, 1400, 1800, 2200, 2600, 3000},
};

/* Physics of the model, fixed by where the parts sit: each sensor's rise over ambient at idle
 * and at full load, and how much each controller at full duty cools it (per sensor). */
static const float IDLE[NT] = {12, 10, 8, 8, 6, 0};
static const float LOAD[NT] = {70, 35, 20, 40, 25, 0};
static const float COOL[NP][NT] = {
    {1.5f, 0.3f, 0.1f, 0.6f, 0.2f, 0},
    {0.4f, 0.8f, 0.6f, 0.3f, 0.7f, 0},
    {0.2f, 0.4f, 0.7f, 0.2f, 0.5f, 0},
};

struct key { const char *name; char type; int grp; size_t off; int n, m; };
#define K(nm, t, g, f, n, m) { nm, t, g, offsetof(struct cfg, f), n, m }
static const struct key KEYS[] = {
    K("TempUsage", 'i', G_MAIN, tusage, NT, 0), K("TempDisabled", 'i', G_MAIN, tdis, NT, 0),
    K("TempLimit", 'f', G_MAIN, tlimit, NT, 0), K("TempKp", 'f', G_MAIN, kp, NT, 0),
    K("TempKi", 'f', G_MAIN, ki, NT, 0), K("TempKd", 'f', G_MAIN, kd, NT, 0),
    K("TempCorrSlope", 'f', G_MAIN, cslope, NT, 0), K("TempCorrOffset", 'f', G_MAIN, coffset, NT, 0),
    K("FanUsage", 'i', G_MAIN, fusage, NF, 0),
    K("PWMUsage", 'i', G_MAIN, pusage, NP, 0), K("PWMMode", 'i', G_MAIN, pmode, NP, 0),
    K("PWMFrequency", 'i', G_MAIN, pfreq, NP, 0), K("PWMDutyMin", 'f', G_MAIN, pmin, NP, 0),
    K("PWMDutyOn", 'f', G_MAIN, pon, NP, 0), K("PWMDutyMax", 'f', G_MAIN, pmax, NP, 0),
    K("PWMWeighting", 'f', G_MAIN, weight, NP, NT),
    K("DtsRpmKp", 'f', G_DTS, dkp, 1, 0), K("DtsRpmKi", 'f', G_DTS, dki, 1, 0),
    K("DtsRpmKd", 'f', G_DTS, dkd, 1, 0), K("DtsAmbTempMon", 'i', G_DTS, amb, 1, 0),
    K("DtsAssocFan", 'i', G_DTS, afan, 1, 0), K("DtsMaxAmbTemp", 'f', G_DTS, maxamb, 1, 0),
    K("DtsTcSlope", 'f', G_DTS, tcs, 1, 0), K("DtsTcOffset", 'f', G_DTS, tco, 1, 0),
    K("DtsTmSlope", 'f', G_DTS, tms, 1, 0), K("DtsTmOffset", 'f', G_DTS, tmo, 1, 0),
    K("DtsPtPsi", 'f', G_DTS, psi, NPT, 0), K("DtsPtRpm", 'i', G_DTS, rpm, NPT, 0),
    K("Tuned", 'i', G_STATE, tuned, 1, 0),
};
#define NKEYS (int)(sizeof KEYS / sizeof KEYS[0])

static struct cfg S, C, W;  /* live settings, committed (state file), last read/written .ini */
static pthread_mutex_t mu = PTHREAD_MUTEX_INITIALIZER;
static locale_t cloc;
static float temp[NT], duty[NP], fanrpm[NF], mduty[NP];
static int manual[NP], power, maxpower;
static int dtsloaded, dtsfile, dtsoff;
static double last;
static volatile int logging;
static pthread_t logthread;
static FILE *logfile;
static int lograte;
static double logstart;

/* ---------- settings as text ---------- */

static int cells(const struct key *k) { return k->n * (k->m ? k->m : 1); }

static void copy_group(struct cfg *to, const struct cfg *from, int grp)
{
    for (int i = 0; i < NKEYS; i++)
        if (KEYS[i].grp & grp)
            memcpy((char *)to + KEYS[i].off, (const char *)from + KEYS[i].off, 4 * cells(&KEYS[i]));
}

static int differs(const struct cfg *a, const struct cfg *b, int grp)
{
    for (int i = 0; i < NKEYS; i++)
        if ((KEYS[i].grp & grp) &&
            memcmp((const char *)a + KEYS[i].off, (const char *)b + KEYS[i].off, 4 * cells(&KEYS[i])))
            return 1;
    return 0;
}

static void write_group(FILE *f, const struct cfg *c, int grp, const char *section)
{
    fprintf(f, "[%s]\n", section);
    for (int i = 0; i < NKEYS; i++) {
        const struct key *k = &KEYS[i];
        if (!(k->grp & grp))
            continue;
        for (int j = 0; j < cells(k); j++) {
            const char *p = (const char *)c + k->off + 4 * j;
            if (k->n == 1)
                fprintf(f, "%s=", k->name);
            else if (!k->m)
                fprintf(f, "%s%d=", k->name, j);
            else
                fprintf(f, "%s%d_%d=", k->name, j / k->m, j % k->m);
            if (k->type == 'i')
                fprintf(f, "%d\n", *(const int *)p);
            else
                fprintf(f, "%.7g\n", *(const float *)p);
        }
    }
}

/* One "NameA=v", "NameA_B=v" or "Name=v" line; unknown keys and bad values are skipped. */
static void parse_line(struct cfg *c, char *line, int grp)
{
    char name[32], *s, *e;
    int pos = 0, a = 0, b = 0, i;
    if (sscanf(line, " %31[A-Za-z]%n", name, &pos) != 1)
        return;
    for (i = 0; i < NKEYS && (strcmp(KEYS[i].name, name) || !(KEYS[i].grp & grp)); i++)
        ;
    if (i == NKEYS)
        return;
    const struct key *k = &KEYS[i];
    s = line + pos;
    if (k->n > 1) {
        a = (int)strtol(s, &e, 10);
        if (e == s || a < 0 || a >= k->n)
            return;
        s = e;
        if (k->m) {
            if (*s++ != '_')
                return;
            b = (int)strtol(s, &e, 10);
            if (e == s || b < 0 || b >= k->m)
                return;
            s = e;
        }
    }
    if (*s++ != '=')
        return;
    char *p = (char *)c + k->off + 4 * (k->m ? a * k->m + b : a);
    if (k->type == 'i') {
        long v = strtol(s, &e, 10);
        if (e != s)
            *(int *)p = (int)v;
    } else {
        float v = strtof(s, &e);
        if (e != s)
            *(float *)p = v;
    }
}

static int read_file(const char *path, struct cfg *c, int grp)
{
    char line[256];
    FILE *f = path ? fopen(path, "r") : NULL;
    if (!f)
        return 0;
    locale_t old = uselocale(cloc);
    while (fgets(line, sizeof line, f))
        parse_line(c, line, grp);
    uselocale(old);
    fclose(f);
    return 1;
}

static int write_file(const char *path, const struct cfg *c, int grp)
{
    FILE *f = path ? fopen(path, "w") : NULL;
    if (!f)
        return 0;
    locale_t old = uselocale(cloc);
    if (grp & G_MAIN)
        write_group(f, c, G_MAIN, "QST");
    if (grp & G_DTS)
        write_group(f, c, G_DTS, "DTS");
    if (grp & G_STATE)
        write_group(f, c, G_STATE, "State");
    uselocale(old);
    return fclose(f) == 0;
}

static const char *state_path(void)
{
    static char buf[4096];
    const char *p = getenv("QSTTUNE_STATE"), *home = getenv("HOME");
    if (p && *p)
        return p;
    snprintf(buf, sizeof buf, "%s/.qsttune.state", home ? home : ".");
    return buf;
}

static int commit(int grp)
{
    copy_group(&C, &S, grp);
    return write_file(state_path(), &C, G_MAIN | G_DTS | G_STATE);
}

/* ---------- thermal model ---------- */

static double now(void)
{
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC, &ts);
    return ts.tv_sec + ts.tv_nsec * 1e-9;
}

static float reading(int i) { return S.tdis[i] ? BAD : temp[i] * S.cslope[i] + S.coffset[i]; }

/* Automatic duty: proportional to how far each weighted sensor is into the band below its
 * limit (gain Kp), the largest weighted demand wins; mode "Off" may go down to 0. */
static float auto_target(int c)
{
    float need = 0, lo = S.pmode[c] ? 0 : S.pmin[c];
    for (int i = 0; i < NT; i++) {
        if (S.tdis[i])
            continue;
        float e = S.kp[i] * (reading(i) - (S.tlimit[i] - BAND)) / BAND;
        e = (e < 0 ? 0 : e > 1 ? 1 : e) * S.weight[c][i] / 100;
        if (e > need)
            need = e;
    }
    return lo + (S.pmax[c] - lo) * need;
}

static void step(float dt)
{
    float a;
    for (int c = 0; c < NP; c++)
        duty[c] = manual[c] ? mduty[c] : duty[c] + (auto_target(c) - duty[c]) * (1 - expf(-dt / TAU_D));
    a = 1 - expf(-dt / TAU_T);
    for (int i = 0; i < NT; i++) {
        float cool = 1;
        for (int c = 0; c < NP; c++)
            cool += COOL[c][i] * duty[c] / 100;
        temp[i] += (AMBIENT + (IDLE[i] + LOAD[i] * power / 100.0f) / cool - temp[i]) * a;
    }
    a = 1 - expf(-dt / TAU_R);
    for (int f = 0; f < NF; f++)
        fanrpm[f] += (duty[f % NP] * RPM_PER_DUTY - fanrpm[f]) * a;
}

/* QSTTUNE_SPEED runs the model faster than the wall clock (tests that sample faster use it). */
static void advance(void)
{
    static double speed;
    double t = now(), dt;
    if (speed <= 0)
        speed = getenv("QSTTUNE_SPEED") ? atof(getenv("QSTTUNE_SPEED")) : 1;
    if (speed <= 0)
        speed = 1;
    dt = (t - last) * speed;
    last = t;
    if (dt > 600)
        dt = 600;
    for (; dt > 0; dt -= 0.25)
        step(dt < 0.25 ? (float)dt : 0.25f);
}

__attribute__((constructor)) static void init(void)
{
    cloc = newlocale(LC_ALL_MASK, "C", (locale_t)0);
    S = DEF;
    read_file(state_path(), &S, G_MAIN | G_DTS | G_STATE);
    C = W = S;
    for (int i = 0; i < NT; i++)
        temp[i] = AMBIENT;
    for (int c = 0; c < NP; c++)
        duty[c] = S.pmin[c];
    for (int n = 0; n < 2400; n++)  /* start from the idle steady state */
        step(0.25f);
    last = now();
}

/* ---------- setters and getters ---------- */

static int setf(float *p, int i, int n, float v, float lo, float hi)
{
    int ok = i >= 0 && i < n && v >= lo && v <= hi;
    pthread_mutex_lock(&mu);
    if (ok)
        p[i] = v;
    pthread_mutex_unlock(&mu);
    return ok;
}

static int seti(int *p, int i, int n, int v, int lo, int hi)
{
    int ok = i >= 0 && i < n && v >= lo && v <= hi;
    pthread_mutex_lock(&mu);
    if (ok)
        p[i] = v;
    pthread_mutex_unlock(&mu);
    return ok;
}

#define GETF(fn, f, n) float fn(int32_t i) { return i >= 0 && i < n ? S.f[i] : BAD; }
#define GETI(fn, f, n) int32_t fn(int32_t i) { return i >= 0 && i < n ? S.f[i] : BAD; }
#define SETF(fn, f, n, lo, hi) int fn(int32_t i, float v) { return setf(S.f, i, n, v, lo, hi); }
#define SETI(fn, f, n, lo, hi) int fn(int32_t i, int32_t v) { return seti(S.f, i, n, v, lo, hi); }
#define GETF1(fn, f) float fn(void) { return S.f; }
#define SETF1(fn, f, lo, hi) int fn(float v) { return setf(&S.f, 0, 1, v, lo, hi); }

int32_t GetTempCount(void) { return NT; }
int32_t GetPWMCount(void) { return NP; }
int32_t GetFanCount(void) { return NF; }
GETI(GetTempUsage, tusage, NT)
GETI(GetPWMUsage, pusage, NP)
GETI(GetFanUsage, fusage, NF)
GETI(GetPWMMode, pmode, NP)
GETI(GetPWMFrequency, pfreq, NP)
GETF(GetTempLimit, tlimit, NT)
GETF(GetTempKp, kp, NT)
GETF(GetTempKi, ki, NT)
GETF(GetTempKd, kd, NT)
GETF(GetTempCorrSlope, cslope, NT)
GETF(GetTempCorrOffset, coffset, NT)
GETF(GetPWMDutyMin, pmin, NP)
GETF(GetPWMDutyOn, pon, NP)
GETF(GetPWMDutyMax, pmax, NP)
GETF(GetDtsPtPsi, psi, NPT)
GETI(GetDtsPtRpm, rpm, NPT)
SETI(SetTempUsage, tusage, NT, 0, 18)
SETI(SetPWMUsage, pusage, NP, 0, 15)
SETI(SetFanUsage, fusage, NF, 0, 15)
SETI(SetPWMMode, pmode, NP, 0, 1)
SETI(SetPWMFrequency, pfreq, NP, 0, 4)
SETF(SetTempLimit, tlimit, NT, 0, 150)
SETF(SetTempKp, kp, NT, 0, 100)
SETF(SetTempKi, ki, NT, 0, 1000)
SETF(SetTempKd, kd, NT, 0, 10000)
SETF(SetTempCorrSlope, cslope, NT, -10, 10)
SETF(SetTempCorrOffset, coffset, NT, -128, 128)
SETF(SetPWMDutyMin, pmin, NP, 0, 100)
SETF(SetPWMDutyOn, pon, NP, 0, 100)
SETF(SetPWMDutyMax, pmax, NP, 0, 100)
SETF(SetDtsPtPsi, psi, NPT, 0, 10)
SETI(SetDtsPtRpm, rpm, NPT, 0, 32000)
int DisableTemp(int32_t i) { return seti(S.tdis, i, NT, 1, 0, 1); }
int ReenableTemp(int32_t i) { return seti(S.tdis, i, NT, 0, 0, 1); }

float GetPWMWeighting(int32_t c, int32_t t) { return c >= 0 && c < NP && t >= 0 && t < NT ? S.weight[c][t] : BAD; }
int SetPWMWeighting(int32_t c, int32_t t, float w)
{
    return c >= 0 && c < NP && setf(S.weight[c], t, NT, w, 0, 100);
}

/* The RPM gains are one trio: the getters' index is not used. */
float GetDtsRpmKp(int32_t i) { (void)i; return S.dkp; }
float GetDtsRpmKi(int32_t i) { (void)i; return S.dki; }
float GetDtsRpmKd(int32_t i) { (void)i; return S.dkd; }
SETF1(SetDtsRpmKp, dkp, 0, 100)
SETF1(SetDtsRpmKi, dki, 0, 1000)
SETF1(SetDtsRpmKd, dkd, 0, 10000)
GETF1(GetDtsMaxAmbTemp, maxamb)
GETF1(GetDtsTcSlope, tcs)
GETF1(GetDtsTcOffset, tco)
GETF1(GetDtsTmSlope, tms)
GETF1(GetDtsTmOffset, tmo)
SETF1(SetDtsMaxAmbTemp, maxamb, 0, 150)
SETF1(SetDtsTcSlope, tcs, -1000, 1000)
SETF1(SetDtsTcOffset, tco, -1000, 1000)
SETF1(SetDtsTmSlope, tms, -1000, 1000)
SETF1(SetDtsTmOffset, tmo, -1000, 1000)
int32_t GetDtsAmbTempMon(void) { return S.amb; }
int32_t GetDtsAssocFan(void) { return S.afan; }
/* -1 (or the sensor count, the "NO Sensor" list position) means no ambient sensor. */
int SetDtsAmbTempMon(int32_t i) { return seti(&S.amb, 0, 1, i == NT ? -1 : i, -1, NT - 1); }
int SetDtsAssocFan(int32_t i) { return seti(&S.afan, 0, 1, i, 0, NP - 1); }

float GetCPUTcontrol(void) { return 5; }
float GetCPUTthrottle(void) { return 100; }
int DtsSupported(void) { return 1; }

/* ---------- readings and control ---------- */

/* what: 0 temperature, 1 duty, 2 fan speed; the model is brought up to now first. */
static float sample(int what, int i)
{
    static const int n[3] = {NT, NP, NF};
    float r = BAD;
    pthread_mutex_lock(&mu);
    advance();
    if (i >= 0 && i < n[what])
        r = what == 0 ? reading(i) : what == 1 ? duty[i] : fanrpm[i];
    pthread_mutex_unlock(&mu);
    return r;
}

float GetTempReading(int32_t i) { return sample(0, i); }
float GetPWMDuty(int32_t c) { return sample(1, c); }
float GetFanReading(int32_t f) { return sample(2, f); }

static int set_manual(int c, int on, float d)
{
    int ok = c >= 0 && c < NP && d >= 0 && d <= 100;
    pthread_mutex_lock(&mu);
    if (ok) {
        advance();
        manual[c] = on;
        mduty[c] = d;
    }
    pthread_mutex_unlock(&mu);
    return ok;
}

int SetPWMDuty(int32_t c, float d) { return set_manual(c, 1, d); }
int SetPWMAuto(int32_t c) { return set_manual(c, 0, 0); }

static int set_power(int p, int on)
{
    int ok = p >= 0 && p <= 100;
    pthread_mutex_lock(&mu);
    if (ok) {
        advance();
        power = p;
        maxpower = on;
    }
    pthread_mutex_unlock(&mu);
    return ok;
}

int StartMaxPower(int32_t p) { return set_power(p, 1); }
int StopMaxPower(void) { return set_power(0, 0); }
int IsMaxPower(void) { return maxpower; }

/* ---------- configuration ---------- */

int NeedUpdate(void) { return differs(&S, &C, G_MAIN); }
int NeedWrite(void) { return differs(&S, &W, G_MAIN); }
int NeedDtsUpdate(void) { return differs(&S, &C, G_DTS); }
int NeedDtsWrite(void) { return differs(&S, &W, G_DTS); }

static int locked_commit(int grp)
{
    pthread_mutex_lock(&mu);
    int ok = commit(grp);
    pthread_mutex_unlock(&mu);
    return ok;
}

int PutConfig(void) { return locked_commit(G_MAIN); }
int PutDtsConfig(void) { return locked_commit(G_DTS); }
int TuningComplete(void) { S.tuned = 1; return locked_commit(G_STATE); }

static int read_group(const char *path, int grp)
{
    pthread_mutex_lock(&mu);
    int ok = read_file(path, &S, grp);
    if (ok)
        copy_group(&W, &S, grp);
    pthread_mutex_unlock(&mu);
    return ok;
}

static int write_group_file(const char *path, int grp)
{
    pthread_mutex_lock(&mu);
    int ok = write_file(path, &S, grp);
    if (ok)
        copy_group(&W, &S, grp);
    pthread_mutex_unlock(&mu);
    return ok;
}

int ReadConfig(const char *path) { return read_group(path, G_MAIN); }
int WriteConfig(const char *path) { return write_group_file(path, G_MAIN); }
int WriteDtsConfig(const char *path) { return write_group_file(path, G_DTS); }

int ReadDtsConfig(const char *path)
{
    if (!read_group(path, G_DTS))
        return 0;
    dtsloaded = dtsfile = 1;
    dtsoff = 0;
    return 1;
}

int GetDtsConfig(void)
{
    pthread_mutex_lock(&mu);
    copy_group(&S, &C, G_DTS);
    pthread_mutex_unlock(&mu);
    dtsloaded = 1;
    dtsfile = dtsoff = 0;
    return 1;
}

int DtsLoaded(void) { return dtsloaded; }
int DtsFromFile(void) { return dtsfile; }
int DtsActive(void) { return dtsloaded && !dtsoff; }
int DisableDts(void) { dtsoff = 1; return 1; }

/* ---------- logging ---------- */

static void *log_loop(void *arg)
{
    (void)arg;
    uselocale(cloc);
    while (logging) {
        pthread_mutex_lock(&mu);
        advance();
        fprintf(logfile, "%.1f", last - logstart);
        for (int i = 0; i < NT; i++)
            fprintf(logfile, ",%.2f", reading(i));
        for (int c = 0; c < NP; c++)
            fprintf(logfile, ",%.2f", duty[c]);
        for (int f = 0; f < NF; f++)
            fprintf(logfile, ",%.0f", fanrpm[f]);
        fputc('\n', logfile);
        fflush(logfile);
        pthread_mutex_unlock(&mu);
        for (int t = 0; t < lograte && logging; t += 10)
            usleep(10000);
    }
    return NULL;
}

int EndLogging(void)
{
    if (logging) {
        logging = 0;
        pthread_join(logthread, NULL);
        fclose(logfile);
    }
    return 1;
}

int BeginLogging(const char *path, int append, int32_t rate)
{
    EndLogging();
    logfile = path ? fopen(path, append ? "a" : "w") : NULL;
    if (!logfile)
        return 0;
    fseek(logfile, 0, SEEK_END);
    if (ftell(logfile) == 0) {
        fputs("Time(s)", logfile);
        for (int i = 0; i < NT; i++)
            fprintf(logfile, ",Temp%d", i + 1);
        for (int c = 0; c < NP; c++)
            fprintf(logfile, ",PWM%d", c + 1);
        for (int f = 0; f < NF; f++)
            fprintf(logfile, ",Fan%d", f + 1);
        fputc('\n', logfile);
    }
    lograte = rate >= 10 ? rate : 1000;
    logstart = now();
    logging = 1;
    if (pthread_create(&logthread, NULL, log_loop, NULL)) {
        logging = 0;
        fclose(logfile);
        return 0;
    }
    return 1;
}

int IsLogging(void) { return logging; }
