/*
 * Stand-in for the Windows GDI calls that Color flooding uses (ModuleFlooding.Flooding), since
 * this host has no gdi32 or user32. Mono maps the DLL names "user32", "gdi32" and "GDI32.DLL" to
 * this library through the dllmap entries in App.config (ZalraRo.exe.config).
 *
 * Build (ZalraRo.vbproj runs this after every build, into the output folder):
 *   cc -shared -fPIC -O2 -o libzalraro_gdi.so gdi32.c -ldl
 *
 * Under Mono, Bitmap.GetHbitmap() returns a libgdiplus GpBitmap* and Image.FromHbitmap reads
 * one, so a "bitmap handle" here is a GpBitmap*. A DC remembers the bitmap and the brush selected
 * into it; ExtFloodFill fills that bitmap through the libgdiplus flat API, loaded with dlopen.
 * Only FLOODFILLSURFACE (fill type 1) is done, the one fill type Flooding asks for.
 */

#include <dlfcn.h>
#include <stdint.h>
#include <stdlib.h>
#include <string.h>

#define DC_TAG 0x5A524443u    /* marks a DC made here */
#define BRUSH_TAG 0x5A524252u /* marks a brush made here; a GpBitmap starts with its image type (1) */
#define FLOODFILLSURFACE 1
#define PixelFormat32bppARGB 0x0026200A
#define ImageLockModeRead 1
#define ImageLockModeWrite 2

typedef struct { uint32_t tag; uint32_t color; } Brush;           /* color is a COLORREF 0x00BBGGRR */
typedef struct { uint32_t tag; void *bitmap; Brush *brush; } DC;  /* bitmap is a GpBitmap* */

typedef struct { int X, Y, Width, Height; } GpRect;
typedef struct {
    uint32_t Width, Height;
    int32_t Stride, PixelFormat;
    void *Scan0;
    uintptr_t Reserved;
    unsigned char more[256]; /* libgdiplus keeps further fields after the public ones */
} LockedData;

/* A new DC holds the stock white brush, as in Windows. */
static Brush white_brush = { BRUSH_TAG, 0x00FFFFFF };

static int (*pGetImageWidth)(void *, uint32_t *);
static int (*pGetImageHeight)(void *, uint32_t *);
static int (*pLockBits)(void *, const GpRect *, uint32_t, int32_t, LockedData *);
static int (*pUnlockBits)(void *, LockedData *);
static int (*pDisposeImage)(void *);

/* Loads the libgdiplus entry points once; System.Drawing has already loaded the library. */
static int load_gdiplus(void)
{
    void *lib;
    if (pDisposeImage)
        return 1;
    lib = dlopen("libgdiplus.so.0", RTLD_NOW);
    if (!lib)
        return 0;
    pGetImageWidth = (int (*)(void *, uint32_t *))dlsym(lib, "GdipGetImageWidth");
    pGetImageHeight = (int (*)(void *, uint32_t *))dlsym(lib, "GdipGetImageHeight");
    pLockBits = (int (*)(void *, const GpRect *, uint32_t, int32_t, LockedData *))dlsym(lib, "GdipBitmapLockBits");
    pUnlockBits = (int (*)(void *, LockedData *))dlsym(lib, "GdipBitmapUnlockBits");
    pDisposeImage = (int (*)(void *))dlsym(lib, "GdipDisposeImage");
    return pGetImageWidth && pGetImageHeight && pLockBits && pUnlockBits && pDisposeImage;
}

static DC *new_dc(void)
{
    DC *dc = calloc(1, sizeof(DC));
    if (dc) {
        dc->tag = DC_TAG;
        dc->brush = &white_brush;
    }
    return dc;
}

static int free_dc(void *hdc)
{
    DC *dc = hdc;
    if (!dc || dc->tag != DC_TAG)
        return 0;
    dc->tag = 0;
    free(dc);
    return 1;
}

/* A screen DC: nothing is drawn on it here. */
void *GetDC(void *hwnd)
{
    (void)hwnd;
    return new_dc();
}

int ReleaseDC(void *hwnd, void *hdc)
{
    (void)hwnd;
    return free_dc(hdc);
}

void *CreateCompatibleDC(void *hdc)
{
    (void)hdc;
    return new_dc();
}

/* Like Windows, deleting a DC leaves the objects selected into it alive. */
int DeleteDC(void *hdc)
{
    return free_dc(hdc);
}

void *CreateSolidBrush(uint32_t color)
{
    Brush *b = malloc(sizeof(Brush));
    if (b) {
        b->tag = BRUSH_TAG;
        b->color = color & 0x00FFFFFF;
    }
    return b;
}

/* Selects a brush or a bitmap (GpBitmap*) into the DC and returns the one it replaces. */
void *SelectObject(void *hdc, void *obj)
{
    DC *dc = hdc;
    void *old;
    if (!dc || dc->tag != DC_TAG)
        return NULL;
    if (obj && ((Brush *)obj)->tag == BRUSH_TAG) {
        old = dc->brush;
        dc->brush = obj;
    } else {
        old = dc->bitmap;
        dc->bitmap = obj;
    }
    return old;
}

/* Frees a brush, or disposes a bitmap handle (the GpBitmap copy that GetHbitmap made). */
int DeleteObject(void *obj)
{
    if (!obj)
        return 0;
    if (((Brush *)obj)->tag == BRUSH_TAG) {
        if (obj != &white_brush) {
            ((Brush *)obj)->tag = 0;
            free(obj);
        }
        return 1;
    }
    if (!load_gdiplus())
        return 0;
    return pDisposeImage(obj) == 0;
}

/*
 * FLOODFILLSURFACE: the 4-connected area around (x, y) whose colour is crColor takes the colour
 * of the DC's brush. Returns 0 when the pixel at (x, y) is not crColor or nothing can be filled.
 */
int ExtFloodFill(void *hdc, int x, int y, uint32_t crColor, unsigned int fillType)
{
    DC *dc = hdc;
    uint32_t w, h, target, fill, *px, *seeds = NULL;
    unsigned char *done;
    size_t nseeds = 0, capseeds = 0;
    GpRect rect;
    LockedData data;
    int ok = 0;

    if (!dc || dc->tag != DC_TAG || !dc->bitmap || fillType != FLOODFILLSURFACE || !load_gdiplus())
        return 0;
    if (pGetImageWidth(dc->bitmap, &w) != 0 || pGetImageHeight(dc->bitmap, &h) != 0)
        return 0;
    if (x < 0 || y < 0 || (uint32_t)x >= w || (uint32_t)y >= h)
        return 0;

    rect.X = 0;
    rect.Y = 0;
    rect.Width = (int)w;
    rect.Height = (int)h;
    memset(&data, 0, sizeof(data));
    if (pLockBits(dc->bitmap, &rect, ImageLockModeRead | ImageLockModeWrite, PixelFormat32bppARGB, &data) != 0)
        return 0;

    /* COLORREF 0x00BBGGRR to the 0xAARRGGBB of a locked 32bpp ARGB pixel; the fill is opaque. */
    target = ((crColor & 0xFF) << 16) | (crColor & 0xFF00) | ((crColor >> 16) & 0xFF);
    fill = 0xFF000000u | ((dc->brush->color & 0xFF) << 16) | (dc->brush->color & 0xFF00) |
           ((dc->brush->color >> 16) & 0xFF);

    /* done marks filled pixels, so a fill colour equal to crColor still ends. */
    done = calloc((size_t)w * h, 1);
#define PIX(i, j) (((uint32_t *)((unsigned char *)data.Scan0 + (size_t)(j) * data.Stride))[i])
#define INSIDE(i, j) (!done[(size_t)(j) * w + (i)] && (PIX(i, j) & 0x00FFFFFF) == target)
#define PUSH(i, j)                                                              \
    do {                                                                        \
        if (nseeds + 2 > capseeds) {                                            \
            uint32_t *grown;                                                    \
            capseeds = capseeds ? capseeds * 2 : 1024;                          \
            grown = realloc(seeds, capseeds * sizeof(uint32_t));                \
            if (!grown)                                                         \
                goto out;                                                       \
            seeds = grown;                                                      \
        }                                                                       \
        seeds[nseeds++] = (i);                                                  \
        seeds[nseeds++] = (j);                                                  \
    } while (0)

    if (!done || !INSIDE(x, y))
        goto out;
    ok = 1;
    PUSH((uint32_t)x, (uint32_t)y);
    while (nseeds) {
        uint32_t sy = seeds[--nseeds], sx = seeds[--nseeds], lx = sx, rx = sx, i;
        int d;
        if (!INSIDE(sx, sy))
            continue;
        while (lx > 0 && INSIDE(lx - 1, sy))
            lx--;
        while (rx + 1 < w && INSIDE(rx + 1, sy))
            rx++;
        px = &PIX(0, sy);
        for (i = lx; i <= rx; i++) {
            px[i] = fill;
            done[(size_t)sy * w + i] = 1;
        }
        /* One seed for every run of matching pixels in the rows above and below the span. */
        for (d = -1; d <= 1; d += 2) {
            uint32_t ny = sy + d;
            if ((d < 0 && sy == 0) || ny >= h)
                continue;
            for (i = lx; i <= rx; i++)
                if (INSIDE(i, ny) && (i == lx || !INSIDE(i - 1, ny)))
                    PUSH(i, ny);
        }
    }
out:
    free(seeds);
    free(done);
    pUnlockBits(dc->bitmap, &data);
    return ok;
}
