/* Stand-in for the simulator's NaviCon.dll (a host DLL that can't be had here), built into libNaviCon.so
 * beside SCI64.exe. It reads a landscape .trn header in the layout clsKoordinaten.InitKoordinaten reads
 * and converts landscape metres to degrees the way clsKoordinaten.CoXYToBrLa does (same Single/Double
 * steps), so SCI64 gives the corners that ShowIGC computes for the same file. */
#include <stdio.h>
#include <stdint.h>
#include <math.h>

static const double k0 = 0.9996, ha = 6378137.0, e2 = 0.00669438, Pi = 3.141592654;
static int32_t xPix, yPix;
static float resOstWest, resNordSued, X0, Y0, La0;

/* Returns 0 when the file can't be opened or its header is short. */
unsigned char NaviConInit(const char *path)
{
    struct { int32_t xPix, yPix; float ori, resOW, resNS, x0, y0; uint8_t zone, fill[3]; char ns; } h;
    FILE *f = fopen(path, "rb");
    if (!f) return 0;
    size_t n = fread(&h, 1, 33, f);
    fclose(f);
    if (n < 33) return 0;
    xPix = h.xPix; yPix = h.yPix; resOstWest = h.resOW; resNordSued = h.resNS;
    X0 = (float)(h.x0 - 500000.0);
    Y0 = h.ns == 'S' ? (float)(h.y0 - 10000000.0) : h.y0;
    La0 = (float)(h.zone * 6 - 183);
    return 1;
}

float GetMaxX(void) { return -resOstWest * xPix; }
float GetMaxY(void) { return resNordSued * yPix; }

/* clsKoordinaten.XYtoLatLon: transverse Mercator (x from the central meridian, y northing) to degrees. */
static void XYtoLatLon(double x, double y, float *Br, float *dLa)
{
    const double e1 = 0.0016792203888649744, m2 = 0.0067394967522684507;
    double nBf = y / k0;
    double dN = nBf / (ha * (1 - e2 / 4 - 3 * pow(e2, 2) / 64 - 5 * pow(e2, 3) / 256));
    double t1 = dN + ((3 * e1 / 2) - (27 * pow(e1, 3) / 32)) * sin(2 * dN) + ((21 * pow(e1, 2) / 16) - (55 * pow(e1, 4) / 32)) * sin(4 * dN)
        + (151 * pow(e1, 3) / 96) * sin(6 * dN) + (1097 * pow(e1, 4) / 512) * sin(8 * dN);
    double v2 = m2 * pow(cos(t1), 2);
    double n2 = pow(tan(t1), 2);
    double n = ha / pow(1 - e2 * pow(sin(t1), 2), 0.5);
    double r = 6335439.32722994 / pow(1 - e2 * pow(sin(t1), 2), 1.5);
    double dL = x / (n * k0);
    *Br = (float)(t1 - (n / r * tan(t1)) * ((pow(dL, 2) / 2) - (5 + 3 * n2 + 10 * v2 - 4 * pow(v2, 2) - 9 * m2) * pow(dL, 4) / 24
        + (61 + 90 * n2 + 298 * v2 + 45 * pow(n2, 2) - 252 * m2 - 3 * pow(v2, 2)) * pow(dL, 6) / 720));
    *dLa = (float)((dL - (1 + 2 * n2 + v2) / 6 * pow(dL, 3) + (5 - 2 * v2 + 28 * n2 - 3 * pow(v2, 2) + 8 * m2 + 24 * pow(n2, 2)) * pow(dL, 5) / 120) / cos(t1));
    *Br = (float)(*Br * (180.0 / Pi));
    *dLa = (float)(*dLa * (180.0 / Pi));
}

float XYToLon(float x, float y)
{
    float Br, dLa;
    XYtoLatLon((float)(X0 - x), (float)(y + Y0), &Br, &dLa);
    return La0 + dLa;
}

float XYToLat(float x, float y)
{
    float Br, dLa;
    XYtoLatLon((float)(X0 - x), (float)(y + Y0), &Br, &dLa);
    return Br;
}
