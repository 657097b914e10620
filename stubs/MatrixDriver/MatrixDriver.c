/* Stand-in for MatrixDriver.dll, the driver of the audio matrix (built to libMatrixDriver.so, see README).
 * It talks to no device: it keeps one matrix in memory, so every Set* is what a later Get* returns.
 * Levels, occupants and GPO states are computed from that state. Only the entry points the program calls.
 * Indexes are 0-based, except the name numbers of SetInName / SetOutName / SetGroupName (1-based).
 * Every call fails (returns 0, errno set) while not connected or with an index out of range.
 * Environment, read at the first Init*: MATRIXDRIVER_TYPE (MATRIX_TYPE_T, default 1 = DN3XXX),
 * MATRIXDRIVER_INS / _OUTS (8 / 16), MATRIXDRIVER_FIRMWARE ("1.60"), MATRIXDRIVER_ID (0x000101),
 * MATRIXDRIVER_HOST (DN3816_HOST_SYSTEM_TYPE_T, 0). Read at every call: MATRIXDRIVER_FAIL=1 makes
 * Init* refuse, MATRIXDRIVER_FAIL=2 makes every call after the connection fail. */
#include <errno.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

typedef int32_t BOOL;
typedef uint8_t u8;
typedef uint16_t u16;
typedef uint32_t u32;
typedef int16_t i16;

#define NI 8            /* inputs, GPIs */
#define NO 16           /* outputs, groups, GPOs, keys, priorities */
#define NB 5            /* PEQ bands */
#define NAME 64
#define SILENCE (-90)

static struct {
    int bInit, bConn;
    u8 nType, nFwMajor, nFwMinor, nHost, nIns, nOuts;
    u32 nId;
    char sName[NAME], sIn[NI][NAME], sOut[NO][NAME], sGroup[NO][NAME];
    i16 nInVol[NI], nOutVol[NO], nBass[NI], nTreble[NI], nGate[NI], nPeqGain[NO][NB], nModThr[NO];
    u8 nInMute[NI], nOutMute[NO], nGateOn[NI];
    u16 nPeqFreq[NO][NB], nDelay[NO], nModRel[NO];
    float nPeqQ[NO][NB];
    u8 nDelayUnit[NO], nDelayOn[NO], nCrystalOn[NO], nCrystalType[NO], nTestSig[NO];
    u8 nPrio[NO][NI], nPrioOn[NO][NI], nSrcType[NI], nGroupOuts[NO][NO];
    u8 nKeyFunc[2][NO], nKeyOut[2][NO], nGpiFunc[NI], nGpiOut[NI], nGpoFunc[NO], nGpoIns[NO], nGpoOut[NO];
    u8 nModDetect[NO];
} m;

static int Fail(int p_nMode)
{
    const char *s = getenv("MATRIXDRIVER_FAIL");
    return s && atoi(s) == p_nMode;
}

/* Connected, not failing, and p_nIndex below p_nMax */
static int Ok(int p_nIndex, int p_nMax)
{
    if (!m.bConn || Fail(2)) { errno = ENOTCONN; return 0; }
    if (p_nIndex < 0 || p_nIndex >= p_nMax) { errno = EINVAL; return 0; }
    return 1;
}
#define CHK(i, n) do { if (!Ok((i), (n))) return 0; } while (0)
#define CPY(d, s) memcpy((d), (s), sizeof(d))   /* d is the stand-in's array */
#define PUT(d, s) memcpy((s), (d), sizeof(d))   /* to the caller's array */

static unsigned long Env(const char *p_sName, unsigned long p_nDef)
{
    const char *s = getenv(p_sName);
    return s && *s ? strtoul(s, NULL, 0) : p_nDef;
}

static void Init(void)
{
    static const u8 tPrio[NI] = {1, 2, 6, 5, 3, 4, 7, 8}, tSrc[NI] = {5, 5, 2, 4, 6, 6, 2, 1};
    static const u16 tFreq[NB] = {150, 350, 1200, 3000, 8000};
    const char *s = getenv("MATRIXDRIVER_FIRMWARE");
    unsigned nMajor = 1, nMinor = 60;
    int i, j;

    if (m.bInit) return;
    m.bInit = 1;
    m.nType = Env("MATRIXDRIVER_TYPE", 1);
    m.nIns = Env("MATRIXDRIVER_INS", NI);
    m.nOuts = Env("MATRIXDRIVER_OUTS", NO);
    m.nId = Env("MATRIXDRIVER_ID", 0x000101);
    m.nHost = Env("MATRIXDRIVER_HOST", 0);
    if (s) sscanf(s, "%u.%u", &nMajor, &nMinor);
    m.nFwMajor = nMajor;
    m.nFwMinor = nMinor;
    strcpy(m.sName, "Matrice");
    for (i = 0; i < NI; i++) {
        snprintf(m.sIn[i], NAME, "Source %d", i + 1);
        m.nGate[i] = SILENCE;
        m.nSrcType[i] = tSrc[i];
        for (j = 0; j < NO; j++) { m.nPrio[j][i] = tPrio[i]; m.nPrioOn[j][i] = 1; }
    }
    for (i = 0; i < NO; i++) {
        snprintf(m.sOut[i], NAME, "Zone %d", i + 1);
        snprintf(m.sGroup[i], NAME, "Groupe %d", i + 1);
        m.nGroupOuts[0][i] = i < m.nOuts;
        m.nModThr[i] = -20;
        m.nModDetect[i] = 30;
        for (j = 0; j < NB; j++) { m.nPeqFreq[i][j] = tFreq[j]; m.nPeqQ[i][j] = 5; }
    }
    m.nModRel[2] = 10000;   /* music */
    m.nModRel[4] = 3000;    /* speech */
}

/* Inputs of the current size: the 4-input model uses inputs 1, 2, 5 and 6 */
static int InOn(int i) { return m.nIns == 4 ? (i & 2) == 0 && i < 6 : i < m.nIns; }

/* An input is heard when it exists, is used, not muted and above its enabled noise gate */
static i16 InLevel(int i)
{
    if (!InOn(i) || m.nSrcType[i] == 0 || m.nInMute[i] || (m.nGateOn[i] && m.nInVol[i] < m.nGate[i])) return SILENCE;
    return m.nInVol[i];
}

/* Patch source types (remote-control music, remote-control speech, GX3016) */
static int Patch(int i) { return m.nSrcType[i] == 3 || m.nSrcType[i] == 5 || m.nSrcType[i] == 6; }

/* The heard input with the best (lowest) enabled priority on output o: 1-based, 0 for none. A patch-type
 * input whose priority is switched off keeps its place: it stays the occupant, and the output is silent */
static int Occupant(int o)
{
    int i, nBest = 0;
    if (o >= m.nOuts) return 0;
    for (i = 0; i < NI; i++)
        if ((m.nPrioOn[o][i] || Patch(i)) && m.nPrio[o][i] && InLevel(i) > SILENCE && (!nBest || m.nPrio[o][i] < m.nPrio[o][nBest - 1]))
            nBest = i + 1;
    return nBest;
}

static void Put(char **p_ps, const char *p_s) { free(*p_ps); *p_ps = strdup(p_s); }
static void Set(char *p_sDst, const char *p_s) { snprintf(p_sDst, NAME, "%s", p_s ? p_s : ""); }

#define A8(t) t a0, t a1, t a2, t a3, t a4, t a5, t a6, t a7
#define A16(t) A8(t), t a8, t a9, t a10, t a11, t a12, t a13, t a14, t a15
#define L8 a0, a1, a2, a3, a4, a5, a6, a7
#define L16 L8, a8, a9, a10, a11, a12, a13, a14, a15

/* ---- Connection ---- */
BOOL InitSerialCom(u8 p_nPort, u8 p_nType)
{
    Init();
    m.bConn = !Fail(1);
    if (!m.bConn) errno = EIO;
    return m.bConn;
}
u32 InitIPCom(const char *p_sIP, u16 p_nPort, u8 p_nType)
{
    Init();
    if (!p_sIP || !*p_sIP || !p_nPort) { m.bConn = 0; return 1; }   /* IP_COM_ERR_IP_RS_INTERFACE */
    m.bConn = !Fail(1);
    return m.bConn ? 0 : 2;                                            /* IP_COM_ERR_NO / _MATRIX */
}
BOOL IsConnect(void) { return m.bConn ? 1 : 0; }
void CloseCom(void) { m.bConn = 0; }

/* ---- Matrix ---- */
BOOL GetMatrixInfos(u8 *t, u8 *ma, u8 *mi) { CHK(0, 1); *t = m.nType; *ma = m.nFwMajor; *mi = m.nFwMinor; return 1; }
BOOL GetMatrixId(u32 *p) { CHK(0, 1); *p = m.nId; return 1; }
BOOL GetMatrixNbAudioInsOuts(u8 *i, u8 *o) { CHK(0, 1); *i = m.nIns; *o = m.nOuts; return 1; }
BOOL SetMatrixNbAudioInsOuts(u32 id, u8 i, u8 o)
{
    CHK(0, 1);
    if (id != m.nId || i > NI || o > NO) { errno = EINVAL; return 0; }
    m.nIns = i; m.nOuts = o;
    return 1;
}
BOOL GetExtensionCardType(u8 *p) { CHK(0, 1); *p = 0; return 1; }
BOOL GetHostSystemType(u8 *p) { CHK(0, 1); *p = m.nHost; return 1; }

/* ---- Names ---- */
BOOL GetMatrixName(char **p) { CHK(0, 1); Put(p, m.sName); return 1; }
BOOL SetMatrixName(char *s) { CHK(0, 1); Set(m.sName, s); return 1; }
BOOL GetInNames(A8(char **)) { char **v[] = {L8}; int i; CHK(0, 1); for (i = 0; i < NI; i++) Put(v[i], m.sIn[i]); return 1; }
BOOL GetOutNames(A16(char **)) { char **v[] = {L16}; int i; CHK(0, 1); for (i = 0; i < NO; i++) Put(v[i], m.sOut[i]); return 1; }
BOOL GetGroupNames(A16(char **)) { char **v[] = {L16}; int i; CHK(0, 1); for (i = 0; i < NO; i++) Put(v[i], m.sGroup[i]); return 1; }
BOOL SetInNames(A8(char *)) { char *v[] = {L8}; int i; CHK(0, 1); for (i = 0; i < NI; i++) Set(m.sIn[i], v[i]); return 1; }
BOOL SetOutNames(A16(char *)) { char *v[] = {L16}; int i; CHK(0, 1); for (i = 0; i < NO; i++) Set(m.sOut[i], v[i]); return 1; }
BOOL SetGroupNames(A16(char *)) { char *v[] = {L16}; int i; CHK(0, 1); for (i = 0; i < NO; i++) Set(m.sGroup[i], v[i]); return 1; }
BOOL SetInName(u8 n, char *s) { CHK(n - 1, NI); Set(m.sIn[n - 1], s); return 1; }
BOOL SetOutName(u8 n, char *s) { CHK(n - 1, NO); Set(m.sOut[n - 1], s); return 1; }
BOOL SetGroupName(u8 n, char *s) { CHK(n - 1, NO); Set(m.sGroup[n - 1], s); return 1; }

/* ---- Volumes, tone, noise gates ---- */
BOOL GetInVolume(u8 i, i16 *v, u8 *mu) { CHK(i, NI); *v = m.nInVol[i]; *mu = m.nInMute[i]; return 1; }
BOOL GetInVolumes(i16 *v, u8 *mu) { CHK(0, 1); PUT(m.nInVol, v); PUT(m.nInMute, mu); return 1; }
BOOL SetInVolume(u8 i, i16 v, BOOL mu) { CHK(i, NI); m.nInVol[i] = v; m.nInMute[i] = mu != 0; return 1; }
BOOL SetInVolumes(i16 *v, u8 *mu) { CHK(0, 1); CPY(m.nInVol, v); CPY(m.nInMute, mu); return 1; }
BOOL GetOutVolume(u8 o, i16 *v, u8 *mu) { CHK(o, NO); *v = m.nOutVol[o]; *mu = m.nOutMute[o]; return 1; }
BOOL GetOutVolumes(i16 *v, u8 *mu) { CHK(0, 1); PUT(m.nOutVol, v); PUT(m.nOutMute, mu); return 1; }
BOOL SetOutVolume(u8 o, i16 v, BOOL mu) { CHK(o, NO); m.nOutVol[o] = v; m.nOutMute[o] = mu != 0; return 1; }
BOOL SetOutVolumes(i16 *v, u8 *mu) { CHK(0, 1); CPY(m.nOutVol, v); CPY(m.nOutMute, mu); return 1; }
BOOL GetInBassTrebleLevel(u8 i, i16 *b, i16 *t) { CHK(i, NI); *b = m.nBass[i]; *t = m.nTreble[i]; return 1; }
BOOL GetInBassTrebleLevels(i16 *b, i16 *t) { CHK(0, 1); PUT(m.nBass, b); PUT(m.nTreble, t); return 1; }
BOOL SetInBassTrebleLevel(u8 i, i16 b, i16 t) { CHK(i, NI); m.nBass[i] = b; m.nTreble[i] = t; return 1; }
BOOL SetInBassTrebleLevels(i16 *b, i16 *t) { CHK(0, 1); CPY(m.nBass, b); CPY(m.nTreble, t); return 1; }
BOOL GetInNoiseGate(u8 i, i16 *l, u8 *s) { CHK(i, NI); *l = m.nGate[i]; *s = m.nGateOn[i]; return 1; }
BOOL GetInsNoiseGates(i16 *l, u8 *s) { CHK(0, 1); PUT(m.nGate, l); PUT(m.nGateOn, s); return 1; }
BOOL SetInNoiseGate(u8 i, i16 l, BOOL s) { CHK(i, NI); m.nGate[i] = l; m.nGateOn[i] = s != 0; return 1; }
BOOL SetInsNoiseGates(i16 *l, u8 *s) { CHK(0, 1); CPY(m.nGate, l); CPY(m.nGateOn, s); return 1; }

/* ---- PEQ, delays, crystals, test signals, acoustic treatment ---- */
BOOL GetOutPEQParams(u8 o, u16 *f, float *q, i16 *g) { CHK(o, NO); PUT(m.nPeqFreq[o], f); PUT(m.nPeqQ[o], q); PUT(m.nPeqGain[o], g); return 1; }
BOOL SetOutPEQParams(u8 o, u16 *f, float *q, i16 *g) { CHK(o, NO); CPY(m.nPeqFreq[o], f); CPY(m.nPeqQ[o], q); CPY(m.nPeqGain[o], g); return 1; }
BOOL GetOutDelay(u8 o, u8 *u, u16 *v, u8 *s) { CHK(o, NO); *u = m.nDelayUnit[o]; *v = m.nDelay[o]; *s = m.nDelayOn[o]; return 1; }
BOOL GetOutsDelays(u8 *u, u16 *v, u8 *s) { CHK(0, 1); PUT(m.nDelayUnit, u); PUT(m.nDelay, v); PUT(m.nDelayOn, s); return 1; }
BOOL SetOutDelay(u8 o, u8 u, u16 v, BOOL s) { CHK(o, NO); m.nDelayUnit[o] = u; m.nDelay[o] = v; m.nDelayOn[o] = s != 0; return 1; }
BOOL SetOutsDelays(u8 *u, u16 *v, u8 *s) { CHK(0, 1); CPY(m.nDelayUnit, u); CPY(m.nDelay, v); CPY(m.nDelayOn, s); return 1; }
BOOL GetOutCrystal(u8 o, u8 *s, u8 *t) { CHK(o, NO); *s = m.nCrystalOn[o]; *t = m.nCrystalType[o]; return 1; }
BOOL GetOutsCrystals(u8 *s, u8 *t) { CHK(0, 1); PUT(m.nCrystalOn, s); PUT(m.nCrystalType, t); return 1; }
BOOL SetOutCrystal(u8 o, BOOL s, u8 t, u32 nScale, u32 *pCoeffs) { CHK(o, NO); m.nCrystalOn[o] = s != 0; m.nCrystalType[o] = t; return 1; }
BOOL GetOutTestSignalStates(u8 *s) { CHK(0, 1); PUT(m.nTestSig, s); return 1; }
BOOL SetOutTestSignalStates(u8 *s) { CHK(0, 1); CPY(m.nTestSig, s); return 1; }
BOOL SetOutTestSignalState(u8 o, u8 s) { CHK(o, NO); m.nTestSig[o] = s; return 1; }
BOOL SetAcousticTreatment(u8 c, u8 n, u8 o, u16 nBlocks, u16 nSize, u32 *pCoeffs)
{
    CHK(o + n - 1, NO);
    if ((u32)nBlocks * nSize > 512) { errno = EINVAL; return 0; }
    return 1;
}

/* ---- Priorities, source types, groups, occupants, levels ---- */
/* The priorities go by output pairs: the second value and state are those of the other output of the pair */
BOOL SetPriority(u8 o, u8 i, u8 v, u8 s, u8 v2, u8 s2)
{
    CHK(o, NO); CHK(i, NI);
    m.nPrio[o][i] = v; m.nPrioOn[o][i] = s; m.nPrio[o ^ 1][i] = v2; m.nPrioOn[o ^ 1][i] = s2;
    return 1;
}
BOOL GetInPriorities(u8 i, u8 *v, u8 *s) { int o; CHK(i, NI); for (o = 0; o < NO; o++) { v[o] = m.nPrio[o][i]; s[o] = m.nPrioOn[o][i]; } return 1; }
BOOL SetInPriorities(u8 i, u8 *v, u8 *s) { int o; CHK(i, NI); for (o = 0; o < NO; o++) { m.nPrio[o][i] = v[o]; m.nPrioOn[o][i] = s[o]; } return 1; }
BOOL SetInSourceType(u8 i, u8 t) { CHK(i, NI); m.nSrcType[i] = t; return 1; }
BOOL GetInSourceTypes(u8 *t) { CHK(0, 1); PUT(m.nSrcType, t); return 1; }
BOOL SetInSourceTypes(u8 *t) { CHK(0, 1); CPY(m.nSrcType, t); return 1; }
BOOL GetGroupOuts(u8 g, u8 *p) { CHK(g, NO); PUT(m.nGroupOuts[g], p); return 1; }
BOOL SetGroupOuts(u8 g, u8 *p) { CHK(g, NO); CPY(m.nGroupOuts[g], p); return 1; }
BOOL GetOutOccupants(u8 *p, u8 *pPrio)
{
    int o, i;
    CHK(0, 1);
    for (o = 0; o < NO; o++) { i = Occupant(o); p[o] = i; pPrio[o] = i ? m.nPrio[o][i - 1] : 0; }
    return 1;
}
/* In: the heard input's volume. Out: its occupant's level plus the output volume (silence while the occupant's
 * priority is off), or the test signal */
BOOL GetInOutEfficientLevels(i16 *pIn, i16 *pOut)
{
    int i, o, n;
    CHK(0, 1);
    for (i = 0; i < NI; i++) pIn[i] = InLevel(i);
    for (o = 0; o < NO; o++) {
        i = Occupant(o);
        n = m.nTestSig[o] && o < m.nOuts ? m.nOutVol[o] : i && m.nPrioOn[o][i - 1] ? InLevel(i - 1) + m.nOutVol[o] : SILENCE;
        pOut[o] = m.nOutMute[o] || n < SILENCE ? SILENCE : n > 10 ? 10 : n;
    }
    return 1;
}

/* ---- GX3016 keypads, GPIs, GPOs ---- */
BOOL GetGX3016KeysConfig(u8 k, u8 *f, u8 *o) { CHK(k, 2); PUT(m.nKeyFunc[k], f); PUT(m.nKeyOut[k], o); return 1; }
BOOL SetGX3016KeysConfig(u8 k, u8 *f, u8 *o) { CHK(k, 2); CPY(m.nKeyFunc[k], f); CPY(m.nKeyOut[k], o); return 1; }
BOOL SetGX3016KeyConfig(u8 k, u8 n, u8 f, u8 o) { CHK(k, 2); CHK(n, NO); m.nKeyFunc[k][n] = f; m.nKeyOut[k][n] = o; return 1; }
/* No contact is wired to the stand-in: every GPI reads open */
BOOL GetGPIsStatus(u8 *p) { CHK(0, 1); memset(p, 0, NI); return 1; }
BOOL GetGPIsConfig(u8 *f, u8 *o) { CHK(0, 1); PUT(m.nGpiFunc, f); PUT(m.nGpiOut, o); return 1; }
BOOL SetGPIConfig(u8 g, u8 f, u8 o) { CHK(g, NI); m.nGpiFunc[g] = f; m.nGpiOut[g] = o; return 1; }
BOOL SetGPIsConfig(u8 *f, u8 *o) { CHK(0, 1); CPY(m.nGpiFunc, f); CPY(m.nGpiOut, o); return 1; }
/* A GPO with function 1 (inputs in progress) is on while its output (1-based) is occupied by one of its inputs (bit mask) */
BOOL GetGPOsStatus(u8 *p)
{
    int g, i;
    CHK(0, 1);
    for (g = 0; g < NO; g++) {
        i = m.nGpoFunc[g] == 1 && m.nGpoOut[g] >= 1 && m.nGpoOut[g] <= NO ? Occupant(m.nGpoOut[g] - 1) : 0;
        p[g] = i && (m.nGpoIns[g] >> (i - 1) & 1);
    }
    return 1;
}
BOOL GetGPOsConfig(u8 *f, u8 *i, u8 *o) { CHK(0, 1); PUT(m.nGpoFunc, f); PUT(m.nGpoIns, i); PUT(m.nGpoOut, o); return 1; }
BOOL SetGPOConfig(u8 g, u8 f, u8 i, u8 o) { CHK(g, NO); m.nGpoFunc[g] = f; m.nGpoIns[g] = i; m.nGpoOut[g] = o; return 1; }
BOOL SetGPOsConfig(u8 *f, u8 *i, u8 *o) { CHK(0, 1); CPY(m.nGpoFunc, f); CPY(m.nGpoIns, i); CPY(m.nGpoOut, o); return 1; }

/* ---- Modulation detection, by source type ---- */
BOOL GetModDetectParams(u8 t, i16 *thr, u8 *d, u16 *r) { CHK(t, NO); *thr = m.nModThr[t]; *d = m.nModDetect[t]; *r = m.nModRel[t]; return 1; }
BOOL SetModDetectParams(u8 t, i16 thr, u8 d, u16 r) { CHK(t, NO); m.nModThr[t] = thr; m.nModDetect[t] = d; m.nModRel[t] = r; return 1; }
