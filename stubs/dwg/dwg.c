/*
 * Stand-in for dwg.dll, the native library that ucDrawingOutput.CSaveToDWG calls to write
 * AutoCAD drawings. It is NOT a DWG writer: it holds the 18 functions CSaveToDWG calls and writes
 * each call, with its arguments, as one line of text into the file that startdwg names, so that a
 * saved drawing can be read back. Built by gcc as libdwg.so (Mono loads it for "dwg.dll").
 */
#include <stdio.h>
#include <string.h>
#include <stdlib.h>

static FILE *out = NULL;

#define PUT(...) do { if (out) { fprintf(out, __VA_ARGS__); fputc('\n', out); } } while (0)

/* Opens name (".dwg" is appended when the name has no extension); 0 on success, -1 on error. */
int startdwg(const char *name)
{
    char path[4096];
    const char *base;
    if (out) { fclose(out); out = NULL; }
    if (name == NULL || *name == 0) return -1;
    base = strrchr(name, '/');
    base = base ? base + 1 : name;
    snprintf(path, sizeof path, strchr(base, '.') ? "%s" : "%s.dwg", name);
    out = fopen(path, "w");
    if (!out) return -1;
    PUT("startdwg %s", name);
    return 0;
}

void enddwg(void)
{
    PUT("enddwg");
    if (out) { fclose(out); out = NULL; }
}

void setscale(double s) { PUT("setscale %g", s); }
void settextstyle(int sty) { PUT("settextstyle %d", sty); }
void setlayer(const char *name, int color, int ltype) { PUT("setlayer %s %d %d", name ? name : "", color, ltype); }
void setbaseXY(double x, double y) { PUT("setbaseXY %.4f %.4f", x, y); }
void setrbase(double x, double y) { PUT("setrbase %.4f %.4f", x, y); }
void chgcolor(int c) { PUT("chgcolor %d", c); }
void chgltype(int t) { PUT("chgltype %d", t); }
void wrect(double sx, double sy, double ex, double ey) { PUT("wrect %.4f %.4f %.4f %.4f", sx, sy, ex, ey); }
void wline(double x1, double y1, double x2, double y2) { PUT("wline %.4f %.4f %.4f %.4f", x1, y1, x2, y2); }
void wpline(int closed) { PUT("wpline %d", closed); }
void wvertex(double x, double y, int attr) { PUT("wvertex %.4f %.4f %d", x, y, attr); }
void wseqend(void) { PUT("wseqend"); }
void settexthigh(double h) { PUT("settexthigh %g", h); }
void settextobliq(double o) { PUT("settextobliq %g", o); }
void settextdqstyle(int dq) { PUT("settextdqstyle %d", dq); }
void wtext1(double x, double y, const char *text, double dqx, double dqy)
{
    PUT("wtext1 %.4f %.4f %g %g %s", x, y, dqx, dqy, text ? text : "");
}
