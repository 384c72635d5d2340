/*
 * yspar.c - STAND-IN for the native Windows parameter-table library YSPAR020101.dll
 * ------------------------------------------------------------------------------------
 * What it is: a small C library (built with gcc as an ELF shared object that is NAMED
 * YSPAR020101.dll) standing in for the controller maker's parameter-table DLL that the
 * parameter-table add-in 004_YSSYSP (YspParaDllBridge.vb) calls through `Declare ... Lib
 * "..\Table\YSPAR020101.dll" Alias "_funcXxx@N"`.  Mono cannot load Windows DLLs, and GNU ld
 * cannot export names like "_funcGamenNo@12", so the functions here carry plain names and the
 * Mono dllmap addins/YSSYSP.dll.config (stubs/yspar/YSSYSP.dll.config) maps each alias to them.
 * All answers come from a plain-text parameter table file; written values are kept in memory
 * (the "project parameter store") for the life of the process, as the real library does.
 *
 * Build:   gcc -shared -fPIC -O2 -o YSPAR020101.dll yspar.c -ldl -lm
 * Install: <exe folder>/Table/YSPAR020101.dll  +  <exe folder>/Table/YSPAR020101.txt (the table)
 *          <exe folder>/addins/YSSYSP.dll.config (the dllmap)
 *          (004_YSSYSP/src/YSSYSP.vbproj does all three after its build, when gcc exists.)
 *
 * THE TABLE FILE
 * --------------
 * Read once, on the first call, from the library's own folder: the library's file name with its
 * extension replaced by ".txt" (YSPAR020101.dll -> YSPAR020101.txt).  Source copy in the repo:
 * stubs/yspar/YSPAR020101.txt.  UTF-8 text, one row per line.  Fields are separated by ONE TAB
 * character (empty fields are allowed: two TABs in a row = one empty field).  Lines that are
 * empty or start with '#' are ignored.  The first field is the row kind:
 *
 *  P  parameter  (19 fields; field counts here include the kind letter)
 *     P pno key mark name unit type lower upper dregFrom dregTo dp scale attr flags screen atb value selections
 *       pno       parameter number (> 0; 0 means "not found" to the host)
 *       key       key name, e.g. PNO_MODEL (what callers look parameters up by)
 *       mark      short symbol shown in lists/register tree (unique)
 *       name      descriptive name
 *       unit      unit text (may be empty)
 *       type      TE_PARA_TYPE: 0 S16, 1 S32, 2 U16, 3 U32, 4 F32, 5 F64, 6 STRING, 7 SELECT, 8 BIT
 *       lower upper  limits in engineering units; for SELECT the first/last selection value,
 *                 for STRING ignored (0 0)
 *       dregFrom dregTo  D-register numbers (1-based).  One value = one 32-bit entry = 2 registers
 *                 starting at dregFrom (the host reads registers dregFrom-1 and dregFrom).  A STRING
 *                 holds 4 characters per entry, entries at dregFrom, dregFrom+2, ... dregTo, so its
 *                 maximum length is ((dregTo-dregFrom)/2+1)*4 bytes.  For every other type
 *                 dregFrom = dregTo.
 *       dp        TE_PARA_DP rule: 0-5 fixed number of decimals; 6 (dp_SCDP1) / 7 (dp_SCDP2) = the
 *                 number of decimals is the current value of the DP-source parameter of that rule
 *                 (see S rows); 8.. pattern rules (treated as 0 decimals here)
 *       scale     TE_PARA_SCALE: 0 none, 1 EU1, 2 EU1/s, 3 EU2, 4 EU2/s, 5 %, 6 day, ...
 *       attr      0 changeable, 1 changeable in STOP only, 10 only debug ON, 11 only debug OFF
 *       flags     5 characters 0/1: usable in event, LD program, ST program, debug, monitor
 *       screen    number of the parameter screen it is listed on (0 = on no screen); parameters
 *                 of one screen are listed in file order
 *       atb       display attribute for the screen: 1 shown (2 binary, 4 hex); host filters:
 *                 8 unsupported, 16 only if PNO_TYPE=1, 32 only if PNO_COMM1 is 1 or 2,
 *                 64 only if PNO_COMM2=1, 1024 only if COMM1 or COMM2 is 1, 2048 only if COMM1=1
 *       value     default value in engineering units: a number for numeric types (e.g. 100.0),
 *                 the selection VALUE for SELECT/BIT (e.g. 1), the text for STRING
 *       selections  SELECT/BIT only: the texts of the values lower..upper (BIT: 0,1), separated
 *                 by '|' (a text may be empty); empty for other types
 *     Device register contents for a value (for a controller stand-in): SELECT/BIT = the
 *     selection value; other integer types = round(value * 10^decimals); F32 = IEEE single bits
 *     (only in a register-map range with dataType 0); STRING = 4 characters per entry, most
 *     significant byte first, NUL padded.
 *
 *  G  screen tree entry, in display order  (4 fields)
 *     G kind screenNo name       kind 2 = group header (screenNo 0), kind 0 = screen of the
 *                                current group; name = group / screen name
 *  M  D-register map range, in tree order (7 fields)
 *     M regStart regEnd pub dataType class1 class2
 *                                register range (inclusive), pub 1 = shown in the register tree,
 *                                dataType 0 = float (F32) registers, 1 = integer registers,
 *                                class1/class2 = tree level 1/2 names (rows of one class1 together)
 *  S  DP source (3 fields)        S key dptype
 *                                the parameter `key` holds the number of decimals for DP rule
 *                                `dptype` (6 or 7); its number and first register are reported
 *  L  parameter-number ranges for the register list (5 fields)
 *     L normStart normEnd f32Start f32End      host lists pno normStart..normEnd-1 and
 *                                              f32Start..f32End
 *  R  revision-history line (2 fields)   R text
 *
 * THE FUNCTIONS (plain name <- Windows alias; what the bridge 004_YSSYSP/src/YspParaDllBridge.vb expects)
 *  Strings: every text argument is a writable buffer of at least 128 bytes (VB ByVal String
 *  marshalled as VBByRefStr); outputs are written as at most 127 bytes + NUL.  Inputs are
 *  NUL-terminated UTF-8.
 *  funcGamenNo        <- _funcGamenNo@12        (name, *index, *screenNo): G row at *index,
 *                        advances *index; returns kind (2 group / 0 screen), -1 after the last
 *  funcGetType        <- _funcGetType@4         (pno): type; 9 (ERROR) if unknown
 *  funcGetParaData    <- _funcGetParaData@52    (pno, mark, name, value, unit, key, *upper, *lower,
 *                        *fEvent, *fLD, *fST, *fDebug, *fMonitor): 0 found, -1 unknown
 *  funcGetSelectName  <- _funcGetSelectName@12  (pno, value, text): 0 ok, -1 no such selection
 *  funcParaNoGet      <- _funcParaNoGet@16      (screenNo, n, *atb, *maxBytes): pno of the n-th
 *                        (0-based) parameter of the screen, -1 after the last; maxBytes = string
 *                        length for STRING, else 0
 *  funcReadPara       <- _funcReadPara@8        (pno, value): current value text; 0 ok, -1 unknown
 *  funcWritePara      <- _funcWritePara@8       (pno, value): 0 stored, -2 unknown pno,
 *                        -6 not a valid value / out of range.  Writing PNO_MODEL first resets
 *                        every parameter to its table default (all-parameter initialisation).
 *  funcSikibetu       <- _funcSikibetu@8        (*pno, key): 0 found (*pno set), -1 unknown
 *  funcGetDRegNo      <- _funcGetDRegNo@12      (pno, *from, *to): 0 ok, -1 unknown
 *  funcGetLimitParaNo <- _funcGetLimitParaNo@16 (*normStart, *normEnd, *f32Start, *f32End):
 *                        the L row; 0 ok, -1 if the table has none
 *  funcGetDregInf     <- _funcGetDregInf@28     (*index, *regStart, *regEnd, *pub, class1,
 *                        class2, *dataType): M row at *index, advances *index; 0 ok, -1 at end
 *  funcGetRevInf      <- _funcGetRevInf@8       (*index, text): R row at *index, advances; 0/-1
 *  funcGetDpReal      <- _funcGetDpReal@4       (pno): number of decimals now in force
 *  funcLimitCheck     <- _funcLimitCheck@8      (pno, value): 0 valid, -2 unknown, -6 invalid
 *  funcRSDISPRunStop  <- _funcRSDISPRunStop@4   (stop): sets PNO_RSDISP to RUN(0)/STOP(1); 0
 *  funcGetDp          <- _funcGetDp@4           (key): DP rule; 0 if unknown
 *  funcGetDpSourceInfo<- _funcGetDpSourceInfo@16(i, *pno, *dreg, *dptype): i-th S row; returns 1
 *                        on the last one (and when there is none), else 0
 *  funcGetAttrib      <- _funcGetAttrib@4       (pno): attr; 0 if unknown
 *  GetScalling        <- _GetScalling@4         (pno): scale; 0 if unknown
 */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <locale.h>
#include <math.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

#define OUTMAX 127

typedef struct {
    int pno;
    char *key, *mark, *name, *unit;
    int type;
    double lower, upper;
    int dfrom, dto, dp, scale, attr;
    int flag[5];
    int screen, atb;
    char *defval;
    int nsel;
    char **sel;
    double num;  /* current value, numeric types */
    char *str;   /* current value, STRING */
} Param;

typedef struct { int kind, no; char *name; } Screen;
typedef struct { int start, end, pub, dtype; char *c1, *c2; } RegMap;
typedef struct { char *key; int dptype; } DpSource;

static Param *P; static int nP;
static Screen *G; static int nG;
static RegMap *M; static int nM;
static DpSource *S; static int nS;
static char **R; static int nR;
static int L[4]; static int haveL;
static int loaded;
static locale_t cloc;  /* numbers are read and written with "." whatever the process locale */

static void *grow(void *p, int n, size_t sz) { return realloc(p, (size_t)(n + 1) * sz); }

/* Splits s in place at TABs (empty fields kept); returns the field count. */
static int split(char *s, char **f, int max, char sep)
{
    int n = 0;
    f[n++] = s;
    for (; *s; s++)
        if (*s == sep && n < max) { *s = 0; f[n++] = s + 1; }
    return n;
}

static Param *bypno(int pno)
{
    for (int i = 0; i < nP; i++) if (P[i].pno == pno) return &P[i];
    return NULL;
}

static Param *bykey(const char *key)
{
    if (!key) return NULL;
    for (int i = 0; i < nP; i++) if (strcmp(P[i].key, key) == 0) return &P[i];
    return NULL;
}

static void put(char *dst, const char *src)
{
    if (!dst) return;
    size_t n = strlen(src);
    if (n > OUTMAX) n = OUTMAX;
    memcpy(dst, src, n);
    dst[n] = 0;
}

static int isstring(const Param *p) { return p->type == 6; }
static int isselect(const Param *p) { return p->type == 7 || p->type == 8; }
static int maxbytes(const Param *p) { return ((p->dto - p->dfrom) / 2 + 1) * 4; }

static int decimals(const Param *p)
{
    if (p->dp >= 0 && p->dp <= 5) return p->dp;
    for (int i = 0; i < nS; i++)
        if (S[i].dptype == p->dp) {
            Param *src = bykey(S[i].key);
            if (src && src != p) return (int)src->num;
        }
    return 0;
}

static void reset_values(void)
{
    for (int i = 0; i < nP; i++) {
        Param *p = &P[i];
        if (isstring(p)) { free(p->str); p->str = strdup(p->defval); }
        else p->num = strtod_l(p->defval, NULL, cloc);
    }
}

static void load(void)
{
    Dl_info info;
    char path[4096], line[4096];
    loaded = 1;
    cloc = newlocale(LC_ALL_MASK, "C", (locale_t)0);
    if (!dladdr((void *)load, &info) || !info.dli_fname) return;
    snprintf(path, sizeof path, "%s", info.dli_fname);
    char *dot = strrchr(path, '.'), *slash = strrchr(path, '/');
    if (dot && (!slash || dot > slash)) *dot = 0;
    strncat(path, ".txt", sizeof path - strlen(path) - 1);
    FILE *fp = fopen(path, "r");
    if (!fp) { fprintf(stderr, "yspar stand-in: cannot read table %s\n", path); return; }
    while (fgets(line, sizeof line, fp)) {
        line[strcspn(line, "\r\n")] = 0;
        if (line[0] == 0 || line[0] == '#') continue;
        char *f[20];
        int n = split(line, f, 20, '\t');
        switch (f[0][0]) {
        case 'P':
            if (n < 18) break;
            {
                P = grow(P, nP, sizeof *P);
                Param *p = &P[nP++];
                memset(p, 0, sizeof *p);
                p->pno = atoi(f[1]); p->key = strdup(f[2]); p->mark = strdup(f[3]);
                p->name = strdup(f[4]); p->unit = strdup(f[5]); p->type = atoi(f[6]);
                p->lower = strtod_l(f[7], NULL, cloc); p->upper = strtod_l(f[8], NULL, cloc);
                p->dfrom = atoi(f[9]); p->dto = atoi(f[10]); p->dp = atoi(f[11]);
                p->scale = atoi(f[12]); p->attr = atoi(f[13]);
                for (int k = 0; k < 5; k++) p->flag[k] = f[14][k] == '1';
                p->screen = atoi(f[15]); p->atb = atoi(f[16]); p->defval = strdup(f[17]);
                if (n > 18 && f[18][0]) {
                    char *sv[256], *copy = strdup(f[18]);
                    p->nsel = split(copy, sv, 256, '|');
                    p->sel = malloc(sizeof(char *) * p->nsel);
                    for (int k = 0; k < p->nsel; k++) p->sel[k] = sv[k];
                }
            }
            break;
        case 'G':
            if (n < 4) break;
            G = grow(G, nG, sizeof *G);
            G[nG].kind = atoi(f[1]); G[nG].no = atoi(f[2]); G[nG].name = strdup(f[3]); nG++;
            break;
        case 'M':
            if (n < 7) break;
            M = grow(M, nM, sizeof *M);
            M[nM].start = atoi(f[1]); M[nM].end = atoi(f[2]); M[nM].pub = atoi(f[3]);
            M[nM].dtype = atoi(f[4]); M[nM].c1 = strdup(f[5]); M[nM].c2 = strdup(f[6]); nM++;
            break;
        case 'S':
            if (n < 3) break;
            S = grow(S, nS, sizeof *S);
            S[nS].key = strdup(f[1]); S[nS].dptype = atoi(f[2]); nS++;
            break;
        case 'L':
            if (n < 5) break;
            for (int k = 0; k < 4; k++) L[k] = atoi(f[k + 1]);
            haveL = 1;
            break;
        case 'R':
            R = grow(R, nR, sizeof *R);
            R[nR++] = strdup(n > 1 ? f[1] : "");
            break;
        }
    }
    fclose(fp);
    reset_values();
}

#define INIT() do { if (!loaded) load(); } while (0)

static void format_value(const Param *p, char *out)
{
    char buf[256];
    if (isstring(p)) { put(out, p->str); return; }
    locale_t old = uselocale(cloc);
    if (isselect(p)) snprintf(buf, sizeof buf, "%d", (int)p->num);
    else snprintf(buf, sizeof buf, "%.*f", decimals(p), p->num);
    uselocale(old);
    put(out, buf);
}

/* 0 valid, -6 invalid; on success *num holds the number (numeric types). */
static int check(const Param *p, const char *value, double *num)
{
    if (isstring(p)) return (int)strlen(value) <= maxbytes(p) ? 0 : -6;
    char *end;
    double v = strtod_l(value, &end, cloc);
    if (end == value && *value) return -6;   /* an empty text reads as 0, as C's atof does */
    while (*end == ' ') end++;
    if (*end) return -6;
    if (isselect(p) && v != floor(v)) return -6;
    if (v < p->lower || v > p->upper) return -6;
    *num = v;
    return 0;
}

int funcGamenNo(char *gname, int *index, int *gno)
{
    INIT();
    if (*index < 0 || *index >= nG) return -1;
    Screen *g = &G[(*index)++];
    put(gname, g->name);
    *gno = g->no;
    return g->kind;
}

int funcGetType(int pno)
{
    INIT();
    Param *p = bypno(pno);
    return p ? p->type : 9;
}

int funcGetParaData(int pno, char *mark, char *name, char *value, char *unit, char *key,
                    double *upper, double *lower, int *f1, int *f2, int *f3, int *f4, int *f5)
{
    INIT();
    Param *p = bypno(pno);
    if (!p) return -1;
    put(mark, p->mark); put(name, p->name); format_value(p, value);
    put(unit, p->unit); put(key, p->key);
    *upper = p->upper; *lower = p->lower;
    *f1 = p->flag[0]; *f2 = p->flag[1]; *f3 = p->flag[2]; *f4 = p->flag[3]; *f5 = p->flag[4];
    return 0;
}

int funcGetSelectName(int pno, int no, char *text)
{
    INIT();
    Param *p = bypno(pno);
    if (!p || !isselect(p)) return -1;
    int k = no - (int)p->lower;
    if (k < 0 || k >= p->nsel) return -1;
    put(text, p->sel[k]);
    return 0;
}

int funcParaNoGet(int gno, int no, int *atb, int *keta)
{
    INIT();
    for (int i = 0, n = 0; i < nP; i++) {
        if (P[i].screen != gno || gno == 0) continue;
        if (n++ == no) {
            *atb = P[i].atb;
            *keta = isstring(&P[i]) ? maxbytes(&P[i]) : 0;
            return P[i].pno;
        }
    }
    *atb = 0;   /* no attribute after the last one: the host filters -1 by attr and would loop */
    return -1;
}

int funcReadPara(int pno, char *value)
{
    INIT();
    Param *p = bypno(pno);
    if (!p) return -1;
    format_value(p, value);
    return 0;
}

int funcWritePara(int pno, const char *value)
{
    INIT();
    Param *p = bypno(pno);
    double v = 0;
    if (!p) return -2;
    if (check(p, value, &v)) return -6;
    if (strcmp(p->key, "PNO_MODEL") == 0) reset_values();
    if (isstring(p)) { free(p->str); p->str = strdup(value); }
    else p->num = v;
    return 0;
}

int funcSikibetu(int *pno, const char *key)
{
    INIT();
    Param *p = bykey(key);
    if (!p) return -1;
    *pno = p->pno;
    return 0;
}

int funcGetDRegNo(int pno, int *from, int *to)
{
    INIT();
    Param *p = bypno(pno);
    if (!p) return -1;
    *from = p->dfrom; *to = p->dto;
    return 0;
}

int funcGetLimitParaNo(int *normStart, int *normEnd, int *f32Start, int *f32End)
{
    INIT();
    if (!haveL) return -1;
    *normStart = L[0]; *normEnd = L[1]; *f32Start = L[2]; *f32End = L[3];
    return 0;
}

int funcGetDregInf(int *no, int *regStart, int *regEnd, int *pub, char *class1, char *class2, int *dataType)
{
    INIT();
    if (*no < 0 || *no >= nM) return -1;
    RegMap *m = &M[(*no)++];
    *regStart = m->start; *regEnd = m->end; *pub = m->pub; *dataType = m->dtype;
    put(class1, m->c1); put(class2, m->c2);
    return 0;
}

int funcGetRevInf(int *no, char *text)
{
    INIT();
    if (*no < 0 || *no >= nR) return -1;
    put(text, R[(*no)++]);
    return 0;
}

int funcGetDpReal(int pno)
{
    INIT();
    Param *p = bypno(pno);
    return p ? decimals(p) : 0;
}

int funcLimitCheck(int pno, const char *value)
{
    INIT();
    Param *p = bypno(pno);
    double v;
    if (!p) return -2;
    return check(p, value, &v);
}

int funcRSDISPRunStop(int stop)
{
    INIT();
    Param *p = bykey("PNO_RSDISP");
    if (p) p->num = stop;
    return 0;
}

int funcGetDp(const char *key)
{
    INIT();
    Param *p = bykey(key);
    return p ? p->dp : 0;
}

int funcGetDpSourceInfo(int i, int *pno, int *dreg, int *dptype)
{
    INIT();
    if (i < 0 || i >= nS) return 1;
    Param *p = bykey(S[i].key);
    *pno = p ? p->pno : 0;
    *dreg = p ? p->dfrom : 0;
    *dptype = S[i].dptype;
    return i == nS - 1 ? 1 : 0;
}

int funcGetAttrib(int pno)
{
    INIT();
    Param *p = bypno(pno);
    return p ? p->attr : 0;
}

int GetScalling(int pno)
{
    INIT();
    Param *p = bypno(pno);
    return p ? p->scale : 0;
}
