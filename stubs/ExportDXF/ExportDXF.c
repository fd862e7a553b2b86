/* Stand-in for ExportDXF.dll, the DXF writer that 002_ALTAVEL declares in Common.DxfDeclaresAndSectionShift.vb
 * (BeginDXFOut, BeginDXFDraw, AddLayer, AddLine, AddArc, AddCircle, AddText, AddPline2D,
 * AddPline, Add3DFace, EndDXFDraw, EndDXFOut). It writes a plain ASCII DXF (R12 layout):
 * a LTYPE/LAYER table of the layers added, then the entities, closed by EOF.
 *
 * Calling order used by the program: BeginDXFOut(file), AddLayer..., BeginDXFDraw(),
 * Add... entities, EndDXFDraw(), EndDXFOut(). Entities are kept in a temporary stream until
 * EndDXFOut so layers added at any time still land in the table.
 * String parameters arrive as char** (ByRef String); paths written with backslashes or a
 * drive letter are mapped to this file system the way Mono's MONO_IOMAP maps them. */
#include <math.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

#define MAX_LAYERS 256
#define MAX_NAME 256

static FILE *out_file;
static FILE *entities;
static char layer_names[MAX_LAYERS][MAX_NAME];
static int layer_colors[MAX_LAYERS];
static int layer_hidden[MAX_LAYERS];
static int layer_count;

/* vertices of a polyline being collected by AddPline */
static double *pl_x, *pl_y, *pl_bulge;
static int pl_count, pl_cap;
static double pl_width;

static const char *str_of(char **s) { return (s && *s) ? *s : ""; }

static const char *layer_of(char **s)
{
    const char *l = str_of(s);
    return *l ? l : "0";
}

static void map_path(const char *in, char *out, size_t size)
{
    size_t i = 0;
    if (((in[0] >= 'A' && in[0] <= 'Z') || (in[0] >= 'a' && in[0] <= 'z')) && in[1] == ':')
        in += 2;
    for (; *in && i + 1 < size; in++)
        out[i++] = (*in == '\\') ? '/' : *in;
    out[i] = 0;
}

void BeginDXFOut(char **DXFFilename)
{
    char path[4096];
    if (out_file) fclose(out_file);
    if (entities) fclose(entities);
    map_path(str_of(DXFFilename), path, sizeof path);
    out_file = fopen(path, "w");
    entities = tmpfile();
    layer_count = 0;
    pl_count = 0;
}

void BeginDXFDraw(void) { }

void EndDXFDraw(void) { }

void AddLayer(char **name, int color, int HiddenLineType)
{
    const char *n = layer_of(name);
    int i;
    for (i = 0; i < layer_count; i++)
        if (strcmp(layer_names[i], n) == 0) break;
    if (i == layer_count) {
        if (layer_count >= MAX_LAYERS) return;
        layer_count++;
    }
    strncpy(layer_names[i], n, MAX_NAME - 1);
    layer_names[i][MAX_NAME - 1] = 0;
    layer_colors[i] = color;
    layer_hidden[i] = HiddenLineType;
}

static void point(int code, double x, double y, double z)
{
    fprintf(entities, "%d\n%.6f\n%d\n%.6f\n%d\n%.6f\n", code, x, code + 10, y, code + 20, z);
}

static void begin_entity(const char *type, const char *layer)
{
    fprintf(entities, "0\n%s\n8\n%s\n", type, layer);
}

void AddLine(double x0, double y0, double z0, double x1, double y1, double z1, char **LAYER)
{
    if (!entities) return;
    begin_entity("LINE", layer_of(LAYER));
    point(10, x0, y0, z0);
    point(11, x1, y1, z1);
}

void AddCircle(double x0, double y0, double R, char **LAYER)
{
    if (!entities) return;
    begin_entity("CIRCLE", layer_of(LAYER));
    point(10, x0, y0, 0.0);
    fprintf(entities, "40\n%.6f\n", R);
}

/* Arc through three points: start (x1,y1), a point on the way (x2,y2), end (x3,y3). */
void AddArc(double x1, double y1, double x2, double y2, double x3, double y3, char **LAYER)
{
    double a = x1 - x2, b = x2 - x3, c = y1 - y2, d = y2 - y3;
    double e = (x1 * x1 - x2 * x2 + y1 * y1 - y2 * y2) * 0.5;
    double f = (x2 * x2 - x3 * x3 + y2 * y2 - y3 * y3) * 0.5;
    double k = a * d - b * c, cx, cy, r, a1, a3;
    if (!entities) return;
    if (fabs(k) <= 1e-12 * (fabs(x3 - x1) + fabs(y3 - y1) + 1e-300)) {
        AddLine(x1, y1, 0.0, x3, y3, 0.0, LAYER);
        return;
    }
    cx = (e * d - f * c) / k;
    cy = (a * f - b * e) / k;
    r = hypot(x1 - cx, y1 - cy);
    a1 = atan2(y1 - cy, x1 - cx) * 180.0 / M_PI;
    a3 = atan2(y3 - cy, x3 - cx) * 180.0 / M_PI;
    begin_entity("ARC", layer_of(LAYER));
    point(10, cx, cy, 0.0);
    fprintf(entities, "40\n%.6f\n", r);
    /* DXF arcs run counter-clockwise from 50 to 51 */
    if ((x2 - x1) * (y3 - y2) - (x3 - x2) * (y2 - y1) > 0.0)
        fprintf(entities, "50\n%.6f\n51\n%.6f\n", a1, a3);
    else
        fprintf(entities, "50\n%.6f\n51\n%.6f\n", a3, a1);
}

/* HMode: 0 left, 1 centre, 2 right (DXF group 72). angle in degrees. */
void AddText(double x0, double y0, double z0, double height, double angle, char **str, int HMode, char **LAYER)
{
    if (!entities) return;
    begin_entity("TEXT", layer_of(LAYER));
    point(10, x0, y0, z0);
    fprintf(entities, "40\n%.6f\n1\n%s\n50\n%.6f\n", height, str_of(str), angle);
    if (HMode > 0 && HMode <= 5) {
        fprintf(entities, "72\n%d\n", HMode);
        point(11, x0, y0, z0);
    }
}

static void write_polyline(const char *layer, int n, const double *x, const double *y,
                           const double *bulge, double width, int closed)
{
    int i;
    begin_entity("POLYLINE", layer);
    fprintf(entities, "66\n1\n");
    point(10, 0.0, 0.0, 0.0);
    fprintf(entities, "70\n%d\n40\n%.6f\n41\n%.6f\n", closed ? 1 : 0, width, width);
    for (i = 0; i < n; i++) {
        begin_entity("VERTEX", layer);
        point(10, x[i], y[i], 0.0);
        if (bulge[i] != 0.0) fprintf(entities, "42\n%.6f\n", bulge[i]);
    }
    begin_entity("SEQEND", layer);
}

/* One two-point polyline segment with a bulge (arc) and a width. */
void AddPline2D(double x1, double y1, double x2, double y2, double bulge, double width, char **LAYER)
{
    double x[2] = {x1, x2}, y[2] = {y1, y2}, b[2] = {bulge, 0.0};
    if (!entities) return;
    write_polyline(layer_of(LAYER), 2, x, y, b, width, 0);
}

/* Adds one vertex (with the bulge of the segment that starts there) to a polyline of n
 * vertices; the polyline is written when its n-th vertex arrives. */
void AddPline(double x0, double YO, double bulge, double width, int n, int closed, char **LAYER)
{
    if (!entities) return;
    if (pl_count >= pl_cap) {
        pl_cap = pl_cap ? pl_cap * 2 : 64;
        pl_x = realloc(pl_x, pl_cap * sizeof *pl_x);
        pl_y = realloc(pl_y, pl_cap * sizeof *pl_y);
        pl_bulge = realloc(pl_bulge, pl_cap * sizeof *pl_bulge);
    }
    pl_x[pl_count] = x0;
    pl_y[pl_count] = YO;
    pl_bulge[pl_count] = bulge;
    pl_width = width;
    pl_count++;
    if (pl_count >= n) {
        write_polyline(layer_of(LAYER), pl_count, pl_x, pl_y, pl_bulge, pl_width, closed);
        pl_count = 0;
    }
}

void Add3DFace(double x0, double y0, double z0, double x1, double y1, double z1,
               double x2, double y2, double z2, double x3, double y3, double z3, char **LAYER)
{
    if (!entities) return;
    begin_entity("3DFACE", layer_of(LAYER));
    point(10, x0, y0, z0);
    point(11, x1, y1, z1);
    point(12, x2, y2, z2);
    point(13, x3, y3, z3);
}

void EndDXFOut(void)
{
    int i, c;
    if (!out_file || !entities) return;
    fprintf(out_file, "0\nSECTION\n2\nHEADER\n9\n$ACADVER\n1\nAC1009\n0\nENDSEC\n");
    fprintf(out_file, "0\nSECTION\n2\nTABLES\n");
    fprintf(out_file, "0\nTABLE\n2\nLTYPE\n70\n2\n");
    fprintf(out_file, "0\nLTYPE\n2\nCONTINUOUS\n70\n0\n3\nSolid line\n72\n65\n73\n0\n40\n0.0\n");
    fprintf(out_file, "0\nLTYPE\n2\nHIDDEN\n70\n0\n3\nHidden\n72\n65\n73\n2\n40\n9.525\n49\n6.35\n49\n-3.175\n");
    fprintf(out_file, "0\nENDTAB\n");
    fprintf(out_file, "0\nTABLE\n2\nLAYER\n70\n%d\n", layer_count + 1);
    fprintf(out_file, "0\nLAYER\n2\n0\n70\n0\n62\n7\n6\nCONTINUOUS\n");
    for (i = 0; i < layer_count; i++)
        fprintf(out_file, "0\nLAYER\n2\n%s\n70\n0\n62\n%d\n6\n%s\n", layer_names[i],
                layer_colors[i], layer_hidden[i] ? "HIDDEN" : "CONTINUOUS");
    fprintf(out_file, "0\nENDTAB\n0\nENDSEC\n");
    fprintf(out_file, "0\nSECTION\n2\nENTITIES\n");
    rewind(entities);
    while ((c = fgetc(entities)) != EOF) fputc(c, out_file);
    fprintf(out_file, "0\nENDSEC\n0\nEOF\n");
    fclose(entities);
    fclose(out_file);
    entities = NULL;
    out_file = NULL;
}
