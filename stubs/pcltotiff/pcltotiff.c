/*
 * Stand-in for the native PCL-to-TIFF converter pcltotiff.dll, which these machines can't have.
 * It renders nothing: it keeps the options that CPCLConverter sets and, for each page of the
 * input (a page ends with a form feed), writes one blank 1-bit TIFF page at the DPI that was set,
 * named <output without ".tif"><page number, 4 digits>.tif in the output's folder.
 * Build: gcc -shared -fPIC -o libpcltotiff.so pcltotiff.c $(pkg-config --cflags --libs libtiff-4)
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <tiffio.h>

#define OAK_SET_OUTPUT 2101
#define OAK_SET_INPUT 2102
#define OAK_SET_DPI 2103
#define OAK_SET_COLORDEPTH 2104
#define OAK_SET_COMPRESSION 2108
#define OAK_SET_QUALITY 2109

#define MAX_OBJECTS 64
#define MAX_INPUTS 64

typedef struct {
    int used;
    char *output;
    char *inputs[MAX_INPUTS];
    int inputCount;
    int dpiX, dpiY, colorDepth, compression, quality;
} OakObject;

static OakObject objects[MAX_OBJECTS + 1];

static OakObject *lookup(int id)
{
    if (id < 1 || id > MAX_OBJECTS || !objects[id].used)
        return NULL;
    return &objects[id];
}

int oakBegin(void)
{
    for (int id = 1; id <= MAX_OBJECTS; id++) {
        if (!objects[id].used) {
            memset(&objects[id], 0, sizeof(OakObject));
            objects[id].used = 1;
            objects[id].dpiX = objects[id].dpiY = 300;
            objects[id].colorDepth = 1;
            objects[id].compression = 4;
            return id;
        }
    }
    return 0;
}

void oakEnd(int id)
{
    OakObject *o = lookup(id);
    if (!o)
        return;
    free(o->output);
    for (int i = 0; i < o->inputCount; i++)
        free(o->inputs[i]);
    memset(o, 0, sizeof(OakObject));
}

int oakSetOption(int id, int code, int nPara1, int nPara2, const char *sPara1, const char *sPara2)
{
    OakObject *o = lookup(id);
    (void)sPara2;
    if (!o)
        return -3;
    switch (code) {
    case OAK_SET_OUTPUT:
        free(o->output);
        o->output = sPara1 ? strdup(sPara1) : NULL;
        break;
    case OAK_SET_INPUT:
        if (!sPara1 || o->inputCount == MAX_INPUTS)
            return -4;
        o->inputs[o->inputCount++] = strdup(sPara1);
        break;
    case OAK_SET_DPI:
        o->dpiX = nPara1;
        o->dpiY = nPara2 > 0 ? nPara2 : nPara1;
        break;
    case OAK_SET_COLORDEPTH:
        o->colorDepth = nPara1;
        break;
    case OAK_SET_COMPRESSION:
        o->compression = nPara1;
        break;
    case OAK_SET_QUALITY:
        o->quality = nPara1;
        break;
    default:
        return -4;
    }
    return 0;
}

int oakGetOption(int id, int code, int nPara1, int nPara2, const char *sPara1, const char *sPara2)
{
    OakObject *o = lookup(id);
    (void)nPara1; (void)nPara2; (void)sPara1; (void)sPara2;
    if (!o)
        return -3;
    switch (code) {
    case OAK_SET_DPI: return o->dpiX;
    case OAK_SET_COLORDEPTH: return o->colorDepth;
    case OAK_SET_COMPRESSION: return o->compression;
    case OAK_SET_QUALITY: return o->quality;
    default: return 0;
    }
}

/* Pages in one input file: the form feeds in it. -1 when it can't be read. */
static int count_pages(const char *fileName)
{
    FILE *f = fopen(fileName, "rb");
    int c, pages = 0;
    if (!f)
        return -1;
    while ((c = fgetc(f)) != EOF)
        if (c == '\f')
            pages++;
    fclose(f);
    return pages;
}

static uint16_t tiff_compression(int code)
{
    switch (code) {
    case 2: return COMPRESSION_CCITTRLE;
    case 3: return COMPRESSION_CCITTFAX3;
    case 4: return COMPRESSION_CCITTFAX4;
    case 5: return COMPRESSION_LZW;
    case 7: return COMPRESSION_PACKBITS;
    default: return COMPRESSION_NONE;
    }
}

/* One blank letter-size 1-bit page. */
static int write_blank_page(const OakObject *o, const char *fileName)
{
    uint32_t width = (uint32_t)(o->dpiX * 17 / 2), height = (uint32_t)(o->dpiY * 11);
    tsize_t rowBytes = (width + 7) / 8;
    unsigned char *row;
    TIFF *tif = TIFFOpen(fileName, "w");
    if (!tif)
        return -4;
    TIFFSetField(tif, TIFFTAG_IMAGEWIDTH, width);
    TIFFSetField(tif, TIFFTAG_IMAGELENGTH, height);
    TIFFSetField(tif, TIFFTAG_BITSPERSAMPLE, 1);
    TIFFSetField(tif, TIFFTAG_SAMPLESPERPIXEL, 1);
    TIFFSetField(tif, TIFFTAG_PHOTOMETRIC, PHOTOMETRIC_MINISWHITE);
    TIFFSetField(tif, TIFFTAG_COMPRESSION, tiff_compression(o->compression));
    TIFFSetField(tif, TIFFTAG_ROWSPERSTRIP, height);
    TIFFSetField(tif, TIFFTAG_XRESOLUTION, (float)o->dpiX);
    TIFFSetField(tif, TIFFTAG_YRESOLUTION, (float)o->dpiY);
    TIFFSetField(tif, TIFFTAG_RESOLUTIONUNIT, RESUNIT_INCH);
    row = calloc(1, rowBytes);
    for (uint32_t y = 0; y < height; y++) {
        if (TIFFWriteScanline(tif, row, y, 0) < 0) {
            free(row);
            TIFFClose(tif);
            return -4;
        }
    }
    free(row);
    TIFFClose(tif);
    return 0;
}

int oakExport(int id)
{
    OakObject *o = lookup(id);
    char base[4096], pageName[4200];
    size_t len;
    int page = 0;
    if (!o)
        return -3;
    if (!o->output || !*o->output)
        return -2;
    if (o->inputCount == 0 || o->dpiX <= 0 || o->dpiY <= 0)
        return -4;
    len = strlen(o->output);
    if (len >= sizeof(base))
        return -4;
    strcpy(base, o->output);
    if (len > 4 && strcasecmp(base + len - 4, ".tif") == 0)
        base[len - 4] = '\0';
    for (int i = 0; i < o->inputCount; i++) {
        int pages = count_pages(o->inputs[i]);
        if (pages < 0)
            return -4;
        for (int p = 0; p < pages; p++) {
            snprintf(pageName, sizeof(pageName), "%s%04d.tif", base, ++page);
            if (write_blank_page(o, pageName) != 0)
                return -4;
        }
    }
    return page > 0 ? 0 : -4;
}
