/* Stands in for A3DGeomOccNative.dll, the CAD geometry kernel of 022_VelvovexExtension
 * (VelvovexCAD.vb): models built from primitives (box, sphere, cone, cylinder, point, planar
 * face, wire), closest point / closest face queries with normal and curvature, an iterative
 * best fit of probed points to the model's faces, and STEP / IGES output of the primitives.
 * Calling convention: cdecl functions; the progress callback is stdcall (plain on x86-64). */
#include <math.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

typedef struct { double x, y, z; } V3;
static V3 v3(double x, double y, double z) { V3 r = {x, y, z}; return r; }
static V3 add(V3 a, V3 b) { return v3(a.x + b.x, a.y + b.y, a.z + b.z); }
static V3 sub(V3 a, V3 b) { return v3(a.x - b.x, a.y - b.y, a.z - b.z); }
static V3 mul(V3 a, double s) { return v3(a.x * s, a.y * s, a.z * s); }
static double dot(V3 a, V3 b) { return a.x * b.x + a.y * b.y + a.z * b.z; }
static V3 cross(V3 a, V3 b) { return v3(a.y * b.z - a.z * b.y, a.z * b.x - a.x * b.z, a.x * b.y - a.y * b.x); }
static double len(V3 a) { return sqrt(dot(a, a)); }
static V3 unit(V3 a) { double l = len(a); return l > 1e-15 ? mul(a, 1 / l) : v3(0, 0, 1); }

enum { F_POLY, F_SPHERE, F_CYL, F_CONE, F_POINT, F_WIRE };
enum { EN_NONE = 0, EN_FACE = 1, EN_EDGE = 2, EN_VERTEX = 4 };
enum { CAD_OK = 0, CAD_Error = 1, CAD_NotFound = 2, CAD_NoPointsToFit = 7, CAD_InvalidPointsFitMode = 8,
       CAD_UserAborted = 6, CAD_PointsFitDataNotAvailable = 9 };

typedef struct {
  int kind, id, shape;
  V3 o, d;            /* origin; axis or plane normal */
  double r1, r2, h;   /* radii, length */
  int n; V3 *pts;     /* polygon / wire points */
  int closed;
} Face;

typedef struct {
  int used;
  Face *faces; int nfaces, cap;
  int nextShape, nextFace;
  /* best fit outcome */
  int fitPoints; double T[12]; double rms, unc;
  V3 *rp, *ra, *rm, *rn; double *rr, *re;
} Model;

#define MAXMODELS 4096
static Model models[MAXMODELS];

static Face *newFace(Model *m, int kind, int shape) {
  if (m->nfaces == m->cap) { m->cap = m->cap ? m->cap * 2 : 16; m->faces = realloc(m->faces, m->cap * sizeof(Face)); }
  Face *f = &m->faces[m->nfaces++];
  memset(f, 0, sizeof *f);
  f->kind = kind; f->shape = shape; f->id = ++m->nextFace;
  return f;
}
static void freeFace(Face *f) { free(f->pts); f->pts = NULL; }
static void resetModel(Model *m) {
  for (int i = 0; i < m->nfaces; i++) freeFace(&m->faces[i]);
  m->nfaces = 0; m->nextShape = 0; m->nextFace = 0;
}

void GeometryEngine_Initialise(void) {}
void GeometryEngine_Shutdown(void) { for (int i = 0; i < MAXMODELS; i++) resetModel(&models[i]); }
int GeometryEngine_CreateModel(void) {
  for (int i = 2; i < MAXMODELS; i++) if (!models[i].used) { models[i].used = 1; return i; }  /* model 1 is the viewer's */
  return -1;
}
void *GeometryEngine_GetModel(int id) {
  if (id < 0 || id >= MAXMODELS) return NULL;
  models[id].used = 1;
  return &models[id];
}
void GeometryEngine_ResetModels(void) { for (int i = 0; i < MAXMODELS; i++) resetModel(&models[i]); }
void Model_Reset(Model *m) { if (m) resetModel(m); }
int Model_RemoveShape(Model *m, int shapeId) {
  int k = 0, removed = 0;
  for (int i = 0; i < m->nfaces; i++) {
    if (m->faces[i].shape == shapeId) { freeFace(&m->faces[i]); removed++; } else m->faces[k++] = m->faces[i];
  }
  m->nfaces = k;
  return removed;
}

static void polyFace(Model *m, int shape, const V3 *p, int n) {
  Face *f = newFace(m, F_POLY, shape);
  f->n = n; f->pts = malloc(n * sizeof(V3)); memcpy(f->pts, p, n * sizeof(V3));
  V3 nrm = v3(0, 0, 0);                       /* Newell normal */
  for (int i = 0; i < n; i++) { V3 a = p[i], b = p[(i + 1) % n]; nrm = add(nrm, v3((a.y - b.y) * (a.z + b.z), (a.z - b.z) * (a.x + b.x), (a.x - b.x) * (a.y + b.y))); }
  f->d = unit(nrm); f->o = p[0];
}
int Model_AddBox(Model *m, V3 a, V3 b) {
  int s = ++m->nextShape;
  double x0 = fmin(a.x, b.x), x1 = fmax(a.x, b.x), y0 = fmin(a.y, b.y), y1 = fmax(a.y, b.y), z0 = fmin(a.z, b.z), z1 = fmax(a.z, b.z);
  V3 c[8] = {{x0,y0,z0},{x1,y0,z0},{x1,y1,z0},{x0,y1,z0},{x0,y0,z1},{x1,y0,z1},{x1,y1,z1},{x0,y1,z1}};
  int q[6][4] = {{0,3,2,1},{4,5,6,7},{0,1,5,4},{2,3,7,6},{1,2,6,5},{3,0,4,7}}; /* outward normals */
  for (int i = 0; i < 6; i++) { V3 p[4] = {c[q[i][0]], c[q[i][1]], c[q[i][2]], c[q[i][3]]}; polyFace(m, s, p, 4); }
  return s;
}
int Model_AddSphere(Model *m, V3 o, double r) {
  int s = ++m->nextShape; Face *f = newFace(m, F_SPHERE, s); f->o = o; f->r1 = r; return s;
}
int Model_AddCylinder(Model *m, V3 o, V3 d, V3 start, double h, double r, double angle) {
  int s = ++m->nextShape; Face *f = newFace(m, F_CYL, s); f->o = o; f->d = unit(d); f->h = h; f->r1 = f->r2 = r; return s;
}
int Model_AddCone(Model *m, V3 o, V3 d, double h, double r1, double r2) {
  int s = ++m->nextShape; Face *f = newFace(m, F_CONE, s); f->o = o; f->d = unit(d); f->h = h; f->r1 = r1; f->r2 = r2; return s;
}
int Model_AddPoint(Model *m, V3 p) {
  int s = ++m->nextShape; Face *f = newFace(m, F_POINT, s); f->o = p; return s;
}
int Model_AddFace(Model *m, const V3 *p, int n) {
  if (n < 3) return -1;
  int s = ++m->nextShape; polyFace(m, s, p, n); return s;
}
int Model_AddWire(Model *m, const V3 *p, int n, int mode) {
  if (n < 1) return -1;
  int s = ++m->nextShape; Face *f = newFace(m, F_WIRE, s);
  f->n = n; f->pts = malloc(n * sizeof(V3)); memcpy(f->pts, p, n * sizeof(V3)); f->closed = (mode == 2);
  return s;
}

static V3 onSegment(V3 p, V3 a, V3 b) {
  V3 ab = sub(b, a); double l2 = dot(ab, ab);
  double t = l2 > 0 ? dot(sub(p, a), ab) / l2 : 0; if (t < 0) t = 0; if (t > 1) t = 1;
  return add(a, mul(ab, t));
}
/* Closest point on one face: point, outward normal, curvature, entity kind; returns distance. */
static double closest(const Face *f, V3 p, V3 *cp, V3 *nrm, double *curv, int *ent) {
  *curv = 0; *ent = EN_FACE;
  switch (f->kind) {
  case F_SPHERE: { V3 d = unit(sub(p, f->o)); *nrm = d; *cp = add(f->o, mul(d, f->r1)); *curv = 1 / f->r1; break; }
  case F_CYL: case F_CONE: {
    double t = dot(sub(p, f->o), f->d); if (t < 0) t = 0; if (t > f->h) t = f->h;
    V3 axisPt = add(f->o, mul(f->d, t)); V3 rad = sub(p, axisPt); rad = sub(rad, mul(f->d, dot(rad, f->d)));
    V3 u = len(rad) > 1e-12 ? unit(rad) : unit(cross(f->d, fabs(f->d.x) < 0.9 ? v3(1, 0, 0) : v3(0, 1, 0)));
    double r = f->h > 0 ? f->r1 + (f->r2 - f->r1) * t / f->h : f->r1;
    *cp = add(axisPt, mul(u, r));
    double slope = f->h > 0 ? (f->r1 - f->r2) / f->h : 0;        /* cone: normal tilts along the axis */
    *nrm = unit(add(u, mul(f->d, slope))); *curv = r > 0 ? 1 / r : 0; break; }
  case F_POINT: *cp = f->o; *nrm = unit(sub(p, f->o)); *ent = EN_VERTEX; break;
  case F_WIRE: {
    double best = 1e300; int segs = f->n == 1 ? 1 : f->n - 1 + f->closed;
    for (int i = 0; i < segs; i++) {
      V3 q = f->n == 1 ? f->pts[0] : onSegment(p, f->pts[i], f->pts[(i + 1) % f->n]);
      double d = len(sub(p, q)); if (d < best) { best = d; *cp = q; }
    }
    *nrm = unit(sub(p, *cp)); *ent = EN_EDGE; break; }
  default: { /* planar polygon */
    V3 n = f->d; V3 q = sub(p, mul(n, dot(sub(p, f->o), n)));
    int inside = 1;
    for (int i = 0; i < f->n; i++) { V3 a = f->pts[i], b = f->pts[(i + 1) % f->n]; if (dot(cross(sub(b, a), sub(q, a)), n) < -1e-12) { inside = 0; break; } }
    if (!inside) { double best = 1e300; for (int i = 0; i < f->n; i++) { V3 e = onSegment(q, f->pts[i], f->pts[(i + 1) % f->n]); double d = len(sub(q, e)); if (d < best) { best = d; q = e; } } }
    *cp = q; *nrm = n; break; }
  }
  return len(sub(p, *cp));
}

typedef struct {
  int whatToFind; V3 testPoint, approachVector; double searchRadius; int requiredFields;
  int numFaceIds; int *faceIds;
  V3 closestPoint, surfaceNormal; int closestFace; double maxCurv; V3 maxCurvDir;
} ClosestPointQuery;

static int allowed(const Face *f, int n, const int *ids) {
  if (n <= 0 || !ids) return 1;
  for (int i = 0; i < n; i++) if (ids[i] == f->id) return 1;
  return 0;
}
static const Face *nearest(Model *m, V3 p, int what, int n, const int *ids, V3 *cp, V3 *nrm, double *curv, int *ent, double *dist) {
  const Face *best = NULL; *dist = 1e300;
  for (int i = 0; i < m->nfaces; i++) {
    const Face *f = &m->faces[i]; V3 c, nn; double k; int e;
    if (!allowed(f, n, ids)) continue;
    double d = closest(f, p, &c, &nn, &k, &e);
    if (what && !(what & e)) continue;
    if (d < *dist) { *dist = d; best = f; *cp = c; *nrm = nn; *curv = k; *ent = e; }
  }
  return best;
}
int Model_FindClosestPoint(Model *m, ClosestPointQuery *q) {
  V3 cp, n; double k, d; int e;
  const Face *f = nearest(m, q->testPoint, q->whatToFind, q->numFaceIds, q->faceIds, &cp, &n, &k, &e, &d);
  if (!f || (q->searchRadius > 0 && d > q->searchRadius)) return EN_NONE;
  q->closestPoint = cp; q->surfaceNormal = n; q->closestFace = f->id; q->maxCurv = k;
  q->maxCurvDir = f->kind == F_CYL || f->kind == F_CONE ? cross(f->d, n) : v3(0, 0, 0);
  return e;
}
int Model_FindClosestFace(Model *m, V3 p, double r, int *face) {
  V3 cp, n; double k, d; int e;
  const Face *f = nearest(m, p, EN_FACE, 0, NULL, &cp, &n, &k, &e, &d);
  if (!f || d > r) return CAD_NotFound;
  *face = f->id; return CAD_OK;
}
/* Faces on the same underlying surface as faceId (same plane, sphere or axis and radius). */
static int sameSurface(const Face *a, const Face *b) {
  if (a->kind != b->kind) return 0;
  switch (a->kind) {
  case F_POLY: return fabs(dot(a->d, b->d) - 1) < 1e-9 && fabs(dot(sub(b->o, a->o), a->d)) < 1e-6;
  case F_SPHERE: return len(sub(a->o, b->o)) < 1e-6 && fabs(a->r1 - b->r1) < 1e-6;
  case F_CYL: { V3 w = sub(b->o, a->o); return fabs(fabs(dot(a->d, b->d)) - 1) < 1e-9 && len(sub(w, mul(a->d, dot(w, a->d)))) < 1e-6 && fabs(a->r1 - b->r1) < 1e-6; }
  default: return a == b;
  }
}
int Model_FindCommonFaces(Model *m, int faceId, int *size, int *faces) {
  const Face *src = NULL;
  for (int i = 0; i < m->nfaces; i++) if (m->faces[i].id == faceId) src = &m->faces[i];
  if (!src) { *size = 0; return CAD_NotFound; }
  int n = 0;
  for (int i = 0; i < m->nfaces; i++) if (sameSurface(src, &m->faces[i])) { if (faces && n < *size) faces[n] = m->faces[i].id; n++; }
  *size = n < *size ? n : *size;
  return CAD_OK;
}

/* ---- best fit ---- */
typedef void (*PointsFitCallback)(int iteration, double rms, unsigned char *cancel);
typedef struct {
  int mode, numFeatures; int *featureFaceMap, *faceIds, *featurePointsMap;
  V3 *dataPoints, *approachVectors; double *stylusRads, *weights; unsigned int timeout; PointsFitCallback callback;
} BestFitParams;

static V3 apply(const double *T, V3 p) {
  return v3(T[0] * p.x + T[1] * p.y + T[2] * p.z + T[9], T[3] * p.x + T[4] * p.y + T[5] * p.z + T[10], T[6] * p.x + T[7] * p.y + T[8] * p.z + T[11]);
}
static V3 rot(const double *T, V3 p) { return v3(T[0] * p.x + T[1] * p.y + T[2] * p.z, T[3] * p.x + T[4] * p.y + T[5] * p.z, T[6] * p.x + T[7] * p.y + T[8] * p.z); }
/* Solves the 6x6 system A x = b by Gaussian elimination with pivoting. */
static int solve6(double A[6][6], double b[6], double x[6]) {
  for (int c = 0; c < 6; c++) {
    int p = c; for (int r = c + 1; r < 6; r++) if (fabs(A[r][c]) > fabs(A[p][c])) p = r;
    if (fabs(A[p][c]) < 1e-14) return 0;
    for (int k = 0; k < 6; k++) { double t = A[c][k]; A[c][k] = A[p][k]; A[p][k] = t; } { double t = b[c]; b[c] = b[p]; b[p] = t; }
    for (int r = c + 1; r < 6; r++) { double f = A[r][c] / A[c][c]; for (int k = c; k < 6; k++) A[r][k] -= f * A[c][k]; b[r] -= f * b[c]; }
  }
  for (int r = 5; r >= 0; r--) { double s = b[r]; for (int k = r + 1; k < 6; k++) s -= A[r][k] * x[k]; x[r] = s / A[r][r]; }
  return 1;
}
/* Left-multiplies T by the rotation about (a,b,c) radians and the translation (tx,ty,tz). */
static void compose(double *T, const double *x) {
  double ang = sqrt(x[0] * x[0] + x[1] * x[1] + x[2] * x[2]);
  double R[9] = {1, 0, 0, 0, 1, 0, 0, 0, 1};
  if (ang > 1e-15) {
    double kx = x[0] / ang, ky = x[1] / ang, kz = x[2] / ang, c = cos(ang), s = sin(ang), v = 1 - c;
    double r[9] = {kx*kx*v+c, kx*ky*v-kz*s, kx*kz*v+ky*s, ky*kx*v+kz*s, ky*ky*v+c, ky*kz*v-kx*s, kz*kx*v-ky*s, kz*ky*v+kx*s, kz*kz*v+c};
    memcpy(R, r, sizeof R);
  }
  double N[12];
  for (int i = 0; i < 3; i++) {
    for (int j = 0; j < 3; j++) N[i * 3 + j] = R[i * 3] * T[j] + R[i * 3 + 1] * T[3 + j] + R[i * 3 + 2] * T[6 + j];
    N[9 + i] = R[i * 3] * T[9] + R[i * 3 + 1] * T[10] + R[i * 3 + 2] * T[11] + x[3 + i];
  }
  memcpy(T, N, sizeof N);
}
int BestFit_Calculate(Model *m, BestFitParams *bp) {
  if (!m) return CAD_PointsFitDataNotAvailable;
  if (bp->mode < 0 || bp->mode > 3) return CAD_InvalidPointsFitMode;
  int np = 0; for (int f = 0; f < bp->numFeatures; f++) np += bp->featurePointsMap ? bp->featurePointsMap[f] : 0;
  if (bp->numFeatures <= 0 || np <= 0 || m->nfaces == 0) return CAD_NoPointsToFit;
  double T[12] = {1, 0, 0, 0, 1, 0, 0, 0, 1, 0, 0, 0};
  /* each point may only match the faces of its feature */
  int *pf = malloc(np * sizeof(int)), *pfn = malloc(np * sizeof(int)), *pfi = malloc(np * sizeof(int));
  for (int f = 0, ip = 0, iface = 0; f < bp->numFeatures; f++) {
    for (int k = 0; k < bp->featurePointsMap[f]; k++, ip++) { pf[ip] = iface; pfn[ip] = bp->featureFaceMap[f]; pfi[ip] = f; }
    iface += bp->featureFaceMap[f];
  }
  double rms = 0, prev = 1e300; int result = CAD_OK;
  for (int it = 1; it <= 100; it++) {
    double A[6][6] = {{0}}, b[6] = {0}, sum = 0;
    for (int i = 0; i < np; i++) {
      V3 p = apply(T, bp->dataPoints[i]), cp, n; double k, d; int e;
      nearest(m, p, EN_FACE, pfn[i], bp->faceIds + pf[i], &cp, &n, &k, &e, &d);
      double r = bp->stylusRads ? bp->stylusRads[i] : 0;
      double res = dot(sub(p, cp), n) - r;     /* stylus centre should sit r above the surface */
      double w = bp->weights ? bp->weights[pfi[i]] : 1; if (w <= 0) w = 1;   /* one weight a feature */
      V3 c = cross(p, n); double J[6] = {c.x, c.y, c.z, n.x, n.y, n.z};
      for (int a = 0; a < 6; a++) { b[a] -= w * J[a] * res; for (int q = 0; q < 6; q++) A[a][q] += w * J[a] * J[q]; }
      sum += res * res;
    }
    rms = sqrt(sum / np);
    unsigned char cancel = 0;
    if (bp->callback) bp->callback(it, rms, &cancel);
    if (cancel) { result = CAD_UserAborted; break; }
    if (fabs(prev - rms) < 1e-10 || rms < 1e-9) break;
    prev = rms;
    for (int a = 0; a < 6; a++) A[a][a] += 1e-12;
    double x[6]; if (!solve6(A, b, x)) break;
    compose(T, x);
  }
  /* results */
  free(m->rp); free(m->ra); free(m->rm); free(m->rn); free(m->rr); free(m->re);
  m->rp = malloc(np * sizeof(V3)); m->ra = malloc(np * sizeof(V3)); m->rm = malloc(np * sizeof(V3)); m->rn = malloc(np * sizeof(V3));
  m->rr = malloc(np * sizeof(double)); m->re = malloc(np * sizeof(double));
  double sum = 0;
  for (int i = 0; i < np; i++) {
    V3 p = apply(T, bp->dataPoints[i]), cp, n; double k, d; int e;
    nearest(m, p, EN_FACE, pfn[i], bp->faceIds + pf[i], &cp, &n, &k, &e, &d);
    double r = bp->stylusRads ? bp->stylusRads[i] : 0;
    m->rp[i] = p; m->ra[i] = bp->approachVectors ? rot(T, bp->approachVectors[i]) : v3(0, 0, 0); m->rr[i] = r;
    m->rm[i] = cp; m->rn[i] = n; m->re[i] = dot(sub(p, cp), n) - r; sum += m->re[i] * m->re[i];
  }
  memcpy(m->T, T, sizeof T); m->fitPoints = np; m->rms = sqrt(sum / np); m->unc = np > 6 ? m->rms * sqrt((double)np / (np - 6)) : m->rms;
  free(pf); free(pfn); free(pfi);
  return result;
}
typedef struct { int numPoints; double transform[12]; double rms, uncertainty; } BestFitOutcome;
void BestFit_GetOutcome(Model *m, BestFitOutcome *o) {
  static const double I[12] = {1, 0, 0, 0, 1, 0, 0, 0, 1, 0, 0, 0};
  o->numPoints = m ? m->fitPoints : 0;
  memcpy(o->transform, m && m->fitPoints ? m->T : I, sizeof I);
  o->rms = m ? m->rms : 0; o->uncertainty = m ? m->unc : 0;
}
typedef struct { V3 *points, *approachVectors; double *stylusRads; V3 *modelPoints, *surfaceNormals; double *pointErrors; } BestFitPointResults;
int BestFit_GetPointResults(Model *m, BestFitPointResults *r) {
  if (!m || !m->fitPoints) return CAD_PointsFitDataNotAvailable;
  int n = m->fitPoints;
  if (r->points) memcpy(r->points, m->rp, n * sizeof(V3));
  if (r->approachVectors) memcpy(r->approachVectors, m->ra, n * sizeof(V3));
  if (r->stylusRads) memcpy(r->stylusRads, m->rr, n * sizeof(double));
  if (r->modelPoints) memcpy(r->modelPoints, m->rm, n * sizeof(V3));
  if (r->surfaceNormals) memcpy(r->surfaceNormals, m->rn, n * sizeof(V3));
  if (r->pointErrors) memcpy(r->pointErrors, m->re, n * sizeof(double));
  return CAD_OK;
}

/* ---- output ---- */
static const char *kindName(int k) {
  static const char *n[] = {"PLANE", "SPHERICAL_SURFACE", "CYLINDRICAL_SURFACE", "CONICAL_SURFACE", "VERTEX_POINT", "POLYLINE"};
  return n[k];
}
unsigned char Model_SaveAsStep(Model *m, const char *filename) {
  FILE *fp = fopen(filename, "w"); if (!fp) return 0;
  fprintf(fp, "ISO-10303-21;\nHEADER;\nFILE_DESCRIPTION(('CAD output'),'2;1');\nFILE_NAME('%s','',(''),(''),'','','');\n"
              "FILE_SCHEMA(('AUTOMOTIVE_DESIGN'));\nENDSEC;\nDATA;\n", filename);
  int e = 1;
  for (int i = 0; i < m->nfaces; i++) {
    const Face *f = &m->faces[i]; int p = e;
    fprintf(fp, "#%d=CARTESIAN_POINT('',(%.6f,%.6f,%.6f));\n", e++, f->o.x, f->o.y, f->o.z);
    fprintf(fp, "#%d=DIRECTION('',(%.6f,%.6f,%.6f));\n", e++, f->d.x, f->d.y, f->d.z);
    fprintf(fp, "#%d=AXIS2_PLACEMENT_3D('',#%d,#%d,$);\n", e++, p, p + 1);
    int pts = f->kind == F_POLY || f->kind == F_WIRE ? f->n : 0;
    for (int k = 0; k < pts; k++) fprintf(fp, "#%d=CARTESIAN_POINT('',(%.6f,%.6f,%.6f));\n", e++, f->pts[k].x, f->pts[k].y, f->pts[k].z);
    fprintf(fp, "#%d=%s('face %d',#%d,%.6f,%.6f,%.6f);\n", e++, kindName(f->kind), f->id, p + 2, f->r1, f->r2, f->h);
  }
  fprintf(fp, "ENDSEC;\nEND-ISO-10303-21;\n");
  fclose(fp); return 1;
}

/* IGES: a fixed-format file of 80-column lines; a record longer than its columns (72 in the
 * global section, 64 in the parameter section, whose last 8 point back to the directory entry)
 * goes on over more lines, cut after a delimiter. Points (116) for vertices and origins, lines
 * (110) for polygon and wire edges, and spheres (158), cylinders (154) and cone frustums (156,
 * from the larger face) with their size, as the STEP output has them. */
static void igesLine(FILE *fp, const char *text, char sec, int n) { if (fp) fprintf(fp, "%-72.72s%c%7d\n", text, sec, n); }
/* Writes a record from line n on (none without a file); returns its number of lines. */
static int igesRecord(FILE *fp, const char *text, char sec, int n, int de) {
  int w = de ? 64 : 72, lines = 0; char buf[80];
  while (*text) {
    int k = (int)strlen(text);
    if (k > w) { k = w; while (k > 1 && text[k - 1] != ',' && text[k - 1] != ';') k--; if (k == 1) k = w; }
    if (de) snprintf(buf, sizeof buf, "%-64.*s%8d", k, text, de); else snprintf(buf, sizeof buf, "%.*s", k, text);
    igesLine(fp, buf, sec, n + lines++); text += k;
  }
  return lines;
}
unsigned char Model_SaveAsIges(Model *m, const char *filename) {
  FILE *fp = fopen(filename, "w"); if (!fp) return 0;
  char buf[160], *g = malloc(strlen(filename) + 100); int s = 0, d = 0, p = 0;
  igesLine(fp, "CAD output", 'S', ++s);
  sprintf(g, "1H,,1H;,,%dH%s,,32,38,6,308,15,,1.0,2,2HMM,1,1.0,,1,0.01,1.0,,,11,0,;", (int)strlen(filename), filename);
  int gl = igesRecord(fp, g, 'G', 1, 0);
  /* parameter records first, to know their numbers */
  typedef struct { int type; char text[140]; } Ent;
  int cap = 64, ne = 0; Ent *ents = malloc(cap * sizeof(Ent));
  for (int i = 0; i < m->nfaces; i++) {
    const Face *f = &m->faces[i];
    int edges = f->kind == F_POLY ? f->n : f->kind == F_WIRE ? f->n - 1 + f->closed : 0;
    if (ne + edges + 1 >= cap) { cap = (ne + edges + 1) * 2; ents = realloc(ents, cap * sizeof(Ent)); }
    if (f->kind == F_SPHERE) { ents[ne].type = 158; snprintf(ents[ne].text, 140, "158,%.4f,%.4f,%.4f,%.4f;", f->r1, f->o.x, f->o.y, f->o.z); ne++; continue; }
    if (f->kind == F_CYL || f->kind == F_CONE) {
      int flip = f->r2 > f->r1; V3 c = flip ? add(f->o, mul(f->d, f->h)) : f->o, a = mul(f->d, flip ? -1 : 1);
      char r[64]; snprintf(r, sizeof r, f->kind == F_CYL ? "%.4f" : "%.4f,%.4f", fmax(f->r1, f->r2), fmin(f->r1, f->r2));
      ents[ne].type = f->kind == F_CYL ? 154 : 156;
      snprintf(ents[ne].text, 140, "%d,%.4f,%s,%.4f,%.4f,%.4f,%.4f,%.4f,%.4f;", ents[ne].type, f->h, r, c.x, c.y, c.z, a.x, a.y, a.z); ne++; continue;
    }
    if (edges <= 0) { ents[ne].type = 116; snprintf(ents[ne].text, 140, "116,%.4f,%.4f,%.4f,0;", f->o.x, f->o.y, f->o.z); ne++; continue; }
    for (int k = 0; k < edges; k++) {
      V3 a = f->pts[k], b = f->pts[(k + 1) % f->n];
      ents[ne].type = 110; snprintf(ents[ne].text, 140, "110,%.4f,%.4f,%.4f,%.4f,%.4f,%.4f;", a.x, a.y, a.z, b.x, b.y, b.z); ne++;
    }
  }
  for (int i = 0, pl = 1; i < ne; i++) {
    int lines = igesRecord(NULL, ents[i].text, 'P', 0, 2 * i + 1);
    snprintf(buf, sizeof buf, "%8d%8d%8d%8d%8d%8d%8d%8d%8d", ents[i].type, pl, 0, 1, 0, 0, 0, 0, 0); igesLine(fp, buf, 'D', ++d);
    snprintf(buf, sizeof buf, "%8d%8d%8d%8d%8d%8s%8s%8s%8d", ents[i].type, 0, 0, lines, 0, "", "", "", 0); igesLine(fp, buf, 'D', ++d);
    pl += lines;
  }
  for (int i = 0; i < ne; i++) p += igesRecord(fp, ents[i].text, 'P', p + 1, 2 * i + 1);
  snprintf(buf, sizeof buf, "S%7dG%7dD%7dP%7d", s, gl, d, p); igesLine(fp, buf, 'T', 1);
  free(ents); free(g); fclose(fp); return 1;
}
