/*
 * STAND-IN for the native site-index library sindex64.dll, which 002_TIPSY, 003_SiteToolsCmd and
 * 004_SiteTools4 call through Declare / DllImport (modSINDEX.vb). The real library can't be had
 * here, so this file gives only the entry points that code calls, a handful of species from the
 * code's own species lists, and one plain height-over-age model per curve. It is not the real
 * library and its numbers are not real site curves.
 *
 * Model of every curve (ages in years, heights in metres):
 *   breast-height age  bh = total age - y2bh
 *   y2bh(SI)           = p + q / SI                      (years to breast height)
 *   height, bh >= 0    = 1.3 + (SI - 1.3) * g(bh)
 *   height, bh <  0    = 1.3 * (bh + y2bh) / y2bh         (straight line from germination)
 *   g(bh)              = ((1 - exp(-k bh)) / (1 - exp(-50 k))) ^ c, so g(50) = 1
 * so the height at breast-height age 50 is the site index, and every conversion below is worked
 * out from its inputs and inverts the others. Errors are the negative codes that modSINDEX.vb
 * reads (SI_ERR_*). Strings are static and never NULL.
 *
 * Built by stubs/sindex/sindex.targets into libsindex64.so, the name Mono probes for "sindex64.dll".
 */
#include <math.h>
#include <string.h>
#include <strings.h>

#define SI_ERR_LT13 -1
#define SI_ERR_GI_MIN -2
#define SI_ERR_GI_MAX -3
#define SI_ERR_NO_ANS -4
#define SI_ERR_CURVE -5
#define SI_ERR_CLASS -6
#define SI_ERR_FIZ -7
#define SI_ERR_CODE -8
#define SI_ERR_GI_TOT -9
#define SI_ERR_SPEC -10
#define SI_ERR_AGE_TYPE -11
#define SI_ERR_ESTAB -12

#define REF_AGE 50.0 /* reference breast-height age of the site index */

/* curve use bits, as getCurveUse reads them */
#define USE_HT 1
#define USE_SI 2
#define USE_Y2BH 4
#define USE_GI 8
#define USE_SITE (USE_HT | USE_SI | USE_Y2BH)

/* A species either owns curves (remapC = remapI = -1) or is remapped to species that do. goodSI is
 * the coastal site index of site class G, used by SCToSI. */
typedef struct {
    const char *code, *name;
    short remapC, remapI;
    double goodSI;
} Species;

static const Species species[] = {
    /*  0 */ {"At", "Trembling aspen", -1, -1, 27},
    /*  1 */ {"Ba", "Amabilis fir", -1, -1, 30},
    /*  2 */ {"Bl", "Subalpine fir", -1, -1, 22},
    /*  3 */ {"Cw", "Western redcedar", 4, 5, 0},
    /*  4 */ {"Cwc", "Western redcedar (coast)", -1, -1, 32},
    /*  5 */ {"Cwi", "Western redcedar (interior)", -1, -1, 24},
    /*  6 */ {"Dr", "Red alder", -1, -1, 30},
    /*  7 */ {"Ep", "Paper birch", -1, -1, 24},
    /*  8 */ {"Fd", "Douglas-fir", 9, 10, 0},
    /*  9 */ {"Fdc", "Douglas-fir (coast)", -1, -1, 38},
    /* 10 */ {"Fdi", "Douglas-fir (interior)", -1, -1, 27},
    /* 11 */ {"Hm", "Mountain hemlock", -1, -1, 20},
    /* 12 */ {"Hw", "Western hemlock", 13, 14, 0},
    /* 13 */ {"Hwc", "Western hemlock (coast)", -1, -1, 35},
    /* 14 */ {"Hwi", "Western hemlock (interior)", -1, -1, 26},
    /* 15 */ {"Lw", "Western larch", -1, -1, 27},
    /* 16 */ {"Pl", "Lodgepole pine", 17, 17, 0},
    /* 17 */ {"Pli", "Lodgepole pine (interior)", -1, -1, 24},
    /* 18 */ {"Pw", "Western white pine", -1, -1, 27},
    /* 19 */ {"Py", "Ponderosa pine", -1, -1, 20},
    /* 20 */ {"Se", "Engelmann spruce", -1, -1, 23},
    /* 21 */ {"Ss", "Sitka spruce", -1, -1, 35},
    /* 22 */ {"Sw", "White spruce", -1, -1, 24},
};
#define NSPEC ((short)(sizeof species / sizeof species[0]))

/* A curve belongs to one species; the first site curve of a species is its default for both
 * establishment types, and its USE_GI curve (if any) is its default GI curve. */
typedef struct {
    short sp;
    const char *name;
    short use;
    double k, c, p, q;
} Curve;

static const Curve curves[] = {
    /*  0 */ {0, "At stand-in", USE_SITE, 0.030, 1.10, 1.0, 60},
    /*  1 */ {1, "Ba stand-in", USE_SITE, 0.018, 1.20, 3.0, 150},
    /*  2 */ {2, "Bl stand-in", USE_SITE, 0.020, 1.25, 4.0, 160},
    /*  3 */ {4, "Cwc stand-in", USE_SITE, 0.020, 1.15, 2.0, 120},
    /*  4 */ {5, "Cwi stand-in", USE_SITE, 0.022, 1.15, 3.0, 130},
    /*  5 */ {6, "Dr stand-in", USE_SITE, 0.040, 1.00, 0.5, 40},
    /*  6 */ {7, "Ep stand-in", USE_SITE, 0.032, 1.05, 1.0, 60},
    /*  7 */ {9, "Fdc stand-in", USE_SITE, 0.022, 1.20, 1.5, 110},
    /*  8 */ {9, "Fdc GI stand-in", USE_GI, 0.024, 1.15, 1.5, 110},
    /*  9 */ {10, "Fdi stand-in", USE_SITE, 0.024, 1.25, 2.5, 140},
    /* 10 */ {10, "Fdi GI stand-in", USE_GI, 0.026, 1.20, 2.5, 140},
    /* 11 */ {11, "Hm stand-in", USE_SITE, 0.016, 1.20, 4.0, 170},
    /* 12 */ {13, "Hwc stand-in", USE_SITE, 0.024, 1.15, 1.5, 100},
    /* 13 */ {13, "Hwc GI stand-in", USE_GI, 0.026, 1.10, 1.5, 100},
    /* 14 */ {14, "Hwi stand-in", USE_SITE, 0.022, 1.20, 2.5, 130},
    /* 15 */ {15, "Lw stand-in", USE_SITE, 0.030, 1.10, 1.5, 90},
    /* 16 */ {17, "Pli stand-in", USE_SITE, 0.028, 1.10, 1.5, 100},
    /* 17 */ {17, "Pli GI stand-in", USE_GI, 0.030, 1.05, 1.5, 100},
    /* 18 */ {18, "Pw stand-in", USE_SITE, 0.022, 1.20, 2.0, 120},
    /* 19 */ {19, "Py stand-in", USE_SITE, 0.024, 1.20, 2.5, 130},
    /* 20 */ {20, "Se stand-in", USE_SITE, 0.020, 1.25, 3.5, 150},
    /* 21 */ {21, "Ss stand-in", USE_SITE, 0.022, 1.15, 1.5, 100},
    /* 22 */ {22, "Sw stand-in", USE_SITE, 0.022, 1.25, 3.0, 140},
    /* 23 */ {22, "Sw GI stand-in", USE_GI, 0.024, 1.20, 3.0, 140},
};
#define NCURVE ((short)(sizeof curves / sizeof curves[0]))

/* Site index conversions between species: SI(to) = a + b * SI(from), and back by inversion. */
typedef struct {
    short from, to;
    double a, b;
} Conv;

static const Conv convs[] = {
    {17, 22, 2.0, 0.90},  /* Pli -> Sw  */
    {17, 10, 0.5, 0.85},  /* Pli -> Fdi */
    {17, 0, -1.0, 1.05},  /* Pli -> At  */
    {22, 10, 1.5, 0.85},  /* Sw  -> Fdi */
    {22, 2, -1.0, 0.95},  /* Sw  -> Bl  */
    {20, 22, 0.0, 1.00},  /* Se  -> Sw  */
    {13, 21, 1.0, 1.00},  /* Hwc -> Ss  */
    {13, 9, 3.0, 0.90},   /* Hwc -> Fdc */
    {4, 13, 2.0, 0.95},   /* Cwc -> Hwc */
    {1, 13, 0.5, 1.00},   /* Ba  -> Hwc */
    {15, 10, 0.0, 0.95},  /* Lw  -> Fdi */
};
#define NCONV ((int)(sizeof convs / sizeof convs[0]))

static int badSpec(short sp) { return sp < 0 || sp >= NSPEC; }
static int badCurve(short c) { return c < 0 || c >= NCURVE; }
static int ownsCurves(short sp) { return species[sp].remapC < 0; }

static double y2bhOf(const Curve *cv, double si) { return cv->p + cv->q / si; }

static double gOf(const Curve *cv, double bh) {
    return pow((1.0 - exp(-cv->k * bh)) / (1.0 - exp(-cv->k * REF_AGE)), cv->c);
}

/* height at breast-height age bh; -1 where the age lies before germination */
static double heightAt(const Curve *cv, double bh, double si, double y2bh) {
    if (bh >= 0) return 1.3 + (si - 1.3) * gOf(cv, bh);
    if (y2bh <= 0 || bh + y2bh < 0) return -1;
    return 1.3 * (bh + y2bh) / y2bh;
}

static short firstCurveOf(short sp) {
    for (short c = 0; c < NCURVE; c++)
        if (curves[c].sp == sp) return c;
    return SI_ERR_NO_ANS;
}

static short findCode(const char *code) {
    if (code == NULL) return SI_ERR_CODE;
    while (*code == ' ') code++;
    size_t n = strlen(code);
    while (n > 0 && code[n - 1] == ' ') n--;
    for (short i = 0; i < NSPEC; i++)
        if (strlen(species[i].code) == n && strncasecmp(species[i].code, code, n) == 0) return i;
    return SI_ERR_CODE;
}

short Sindex_VersionNumber(void) { return 100; }

short Sindex_FirstSpecies(void) { return 0; }

short Sindex_NextSpecies(short sp) {
    if (badSpec(sp)) return SI_ERR_SPEC;
    return sp + 1 < NSPEC ? sp + 1 : SI_ERR_NO_ANS;
}

const char *Sindex_SpecCode(short sp) { return badSpec(sp) ? "" : species[sp].code; }
const char *Sindex_SpecName(short sp) { return badSpec(sp) ? "" : species[sp].name; }

short Sindex_SpecMap(const char *code) { return findCode(code); }

short Sindex_SpecRemap(const char *code, char fiz) {
    short sp = findCode(code);
    if (sp < 0) return sp;
    if (fiz != 'C' && fiz != 'c' && fiz != 'I' && fiz != 'i') return SI_ERR_FIZ;
    if (ownsCurves(sp)) return sp;
    return (fiz == 'C' || fiz == 'c') ? species[sp].remapC : species[sp].remapI;
}

short Sindex_DefCurve(short sp) {
    if (badSpec(sp)) return SI_ERR_SPEC;
    for (short c = 0; c < NCURVE; c++)
        if (curves[c].sp == sp && (curves[c].use & USE_SI)) return c;
    return SI_ERR_NO_ANS;
}

short Sindex_DefCurveEst(short sp, short estab) {
    if (estab != 0 && estab != 1) return SI_ERR_ESTAB;
    return Sindex_DefCurve(sp);
}

short Sindex_DefGICurve(short sp) {
    if (badSpec(sp)) return SI_ERR_SPEC;
    for (short c = 0; c < NCURVE; c++)
        if (curves[c].sp == sp && (curves[c].use & USE_GI)) return c;
    return SI_ERR_NO_ANS;
}

short Sindex_FirstCurve(short sp) {
    if (badSpec(sp)) return SI_ERR_SPEC;
    return firstCurveOf(sp);
}

short Sindex_NextCurve(short sp, short curve) {
    if (badSpec(sp)) return SI_ERR_SPEC;
    if (badCurve(curve) || curves[curve].sp != sp) return SI_ERR_CURVE;
    for (short c = curve + 1; c < NCURVE; c++)
        if (curves[c].sp == sp) return c;
    return SI_ERR_NO_ANS;
}

short Sindex_CurveUse(short curve) { return badCurve(curve) ? 0 : curves[curve].use; }

const char *Sindex_CurveName(short curve) { return badCurve(curve) ? "" : curves[curve].name; }
const char *Sindex_CurveSource(short curve) { return badCurve(curve) ? "" : "stubs/sindex stand-in"; }
const char *Sindex_CurveNotes(short curve) {
    return badCurve(curve) ? "" : "Plain height-age model of the stand-in library; height at breast-height age 50 is the site index.";
}

int Sindex_Y2BH(short curve, double si, double *y2bh) {
    if (badCurve(curve)) return SI_ERR_CURVE;
    if (si <= 1.3) return SI_ERR_LT13;
    *y2bh = y2bhOf(&curves[curve], si);
    return 0;
}

int Sindex_AgeToAge(short curve, double age, short fromType, double y2bh, double *out, short toType) {
    if (badCurve(curve)) return SI_ERR_CURVE;
    if (fromType < 0 || fromType > 1 || toType < 0 || toType > 1) return SI_ERR_AGE_TYPE;
    if (fromType == toType) *out = age;
    else if (fromType == 0) *out = age - y2bh;
    else *out = age + y2bh;
    return 0;
}

int Sindex_AgeSIToHt(short curve, double age, short ageType, double si, double y2bh, double *ht) {
    if (badCurve(curve)) return SI_ERR_CURVE;
    if (ageType != 0 && ageType != 1) return SI_ERR_AGE_TYPE;
    if (si <= 1.3) return SI_ERR_LT13;
    double h = heightAt(&curves[curve], ageType == 0 ? age - y2bh : age, si, y2bh);
    if (h < 0) return SI_ERR_NO_ANS;
    *ht = h;
    return 0;
}

/* As AgeSIToHt, but below breast height the line runs through the seedling's (age, height). */
int Sindex_AgeSIToHtSmooth(short curve, double age, short ageType, double si, double y2bh,
                           double seedAge, double seedHt, double *ht) {
    int r = Sindex_AgeSIToHt(curve, age, ageType, si, y2bh, ht);
    double t = ageType == 0 ? age : age + y2bh;
    if (r < 0 || t >= y2bh || seedAge <= 0 || seedAge >= y2bh || seedHt <= 0 || seedHt >= 1.3) return r;
    if (t <= seedAge) *ht = seedHt * t / seedAge;
    else *ht = seedHt + (1.3 - seedHt) * (t - seedAge) / (y2bh - seedAge);
    return 0;
}

int Sindex_HtSIToAge(short curve, double ht, short ageType, double si, double y2bh, double *age) {
    if (badCurve(curve)) return SI_ERR_CURVE;
    if (ageType != 0 && ageType != 1) return SI_ERR_AGE_TYPE;
    if (si <= 1.3) return SI_ERR_LT13;
    if (ht <= 0) return SI_ERR_NO_ANS;
    const Curve *cv = &curves[curve];
    double bh;
    if (ht < 1.3) {
        if (y2bh <= 0) return SI_ERR_NO_ANS;
        bh = y2bh * ht / 1.3 - y2bh;
    } else {
        /* invert g: (1 - exp(-k bh)) = g^(1/c) * (1 - exp(-50 k)) */
        double x = pow((ht - 1.3) / (si - 1.3), 1.0 / cv->c) * (1.0 - exp(-cv->k * REF_AGE));
        if (x >= 1.0) return SI_ERR_NO_ANS; /* above the curve's asymptote */
        bh = -log(1.0 - x) / cv->k;
    }
    *age = ageType == 0 ? bh + y2bh : bh;
    return 0;
}

int Sindex_HtAgeToSI(short curve, double age, short ageType, double ht, short est, double *si) {
    if (badCurve(curve)) return SI_ERR_CURVE;
    if (ageType != 0 && ageType != 1) return SI_ERR_AGE_TYPE;
    const Curve *cv = &curves[curve];
    if (cv->use & USE_GI) {
        if (ageType == 0) return SI_ERR_GI_TOT;
        if (age < 0.5) return SI_ERR_GI_MIN;
        if (age > REF_AGE) return SI_ERR_GI_MAX;
    }
    if (age <= 0 || ht <= 0) return SI_ERR_NO_ANS;
    if (ageType == 1) {
        /* breast-height age: the model solves directly */
        double s = 1.3 + (ht - 1.3) / gOf(cv, age);
        if (s <= 1.3) return SI_ERR_NO_ANS;
        *si = s;
        return 0;
    }
    /* total age: y2bh depends on the site index, so bisect; height rises with site index */
    double lo = 1.3 + 1e-6, hi = 200.0;
    if (heightAt(cv, age - y2bhOf(cv, lo), lo, y2bhOf(cv, lo)) > ht) return SI_ERR_NO_ANS;
    if (heightAt(cv, age - y2bhOf(cv, hi), hi, y2bhOf(cv, hi)) < ht) return SI_ERR_NO_ANS;
    for (int i = 0; i < 100; i++) {
        double mid = (lo + hi) / 2, y = y2bhOf(cv, mid);
        if (heightAt(cv, age - y, mid, y) < ht) lo = mid; else hi = mid;
    }
    *si = (lo + hi) / 2;
    (void)est; /* Iterate and Direct give the same answer on this model */
    return 0;
}

int Sindex_SIToSI(short sp, double si, short target, double *out) {
    if (badSpec(sp) || badSpec(target)) return SI_ERR_SPEC;
    if (si <= 1.3) return SI_ERR_LT13;
    int found = sp == target;
    double r = si;
    for (int i = 0; i < NCONV && !found; i++) {
        if (convs[i].from == sp && convs[i].to == target) r = convs[i].a + convs[i].b * si, found = 1;
        else if (convs[i].to == sp && convs[i].from == target) r = (si - convs[i].a) / convs[i].b, found = 1;
    }
    if (!found) return SI_ERR_SPEC;
    if (r <= 1.3) return SI_ERR_NO_ANS;
    *out = r;
    return 0;
}

/* Site class to site index: class G is the species' goodSI, M, P and L fractions of it; interior
 * sites are a tenth lower. */
int Sindex_SCToSI(short sp, char siteClass, char fiz, double *si) {
    if (badSpec(sp)) return SI_ERR_SPEC;
    double f;
    switch (siteClass) {
    case 'G': case 'g': f = 1.0; break;
    case 'M': case 'm': f = 0.75; break;
    case 'P': case 'p': f = 0.5; break;
    case 'L': case 'l': f = 0.3; break;
    default: return SI_ERR_CLASS;
    }
    if (fiz != 'C' && fiz != 'c' && fiz != 'I' && fiz != 'i') return SI_ERR_FIZ;
    if (!ownsCurves(sp)) sp = (fiz == 'C' || fiz == 'c') ? species[sp].remapC : species[sp].remapI;
    *si = species[sp].goodSI * f * ((fiz == 'I' || fiz == 'i') ? 0.9 : 1.0);
    return 0;
}
