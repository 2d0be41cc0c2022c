/*
 * Stand-in for the printer maker's native SDK ZPL_SDK.dll, which can't be had here. Built by gcc
 * as libZPL_SDK.so, the name under which Mono loads it for DllImport("ZPL_SDK.dll"). It exports
 * the entry points that VB_ZPL.Printer.DemoPrinter calls, with its DllImports' signatures. Each
 * ZPL_* call turns its own arguments into the ZPL II command that its name describes and sends
 * it to the open port at once.
 *
 * The printer behind it is a plain stand-in for the device: the port is the file that the
 * environment variable ZPL_PRINTER names (any non-empty ioSetting, such as "USB", opens it).
 * What is sent is appended to that file; ReadData returns the file's bytes from its start on,
 * continuing across calls, so the printer's reply is what the file holds.
 *
 * Ints that become ZPL letters (the tables below): orientation 0 N, 1 R, 2 I, 3 B; font number
 * 0-9 the fonts '0'-'9' and 10-35 the fonts 'A'-'Z'; the diagonal line's orientation 0 R
 * (right-leaning), 1 L (left-leaning).
 *
 * Return codes: 0 success; -1 invalid parameter (an empty string or a bad argument); -2 port not
 * open; -3 port can't be opened (ZPL_PRINTER unset or its file can't be opened); -4 the port
 * failed to write or read; -5 the image file can't be read or is no uncompressed 1-bit or 24-bit
 * BMP; -6 NULL handle; -7 out of memory.
 */
#define _GNU_SOURCE
#include <fcntl.h>
#include <stdarg.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <unistd.h>

enum { E_SUCCESS = 0, E_INVALID_PARAMETER = -1, E_PORT_NOT_OPEN = -2, E_PORT_OPEN = -3, E_IO = -4,
       E_IMAGE = -5, E_HANDLE = -6, E_MEMORY = -7 };

static const char ORIENTATIONS[] = "NRIB", DIAGONALS[] = "RL",
                  FONTS[] = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ";

typedef struct { int fd; off_t readPos; } Printer;

/* The letter at index i of table, or 0 when i is out of its range. */
static char letter(const char *table, int i) { return i >= 0 && i < (int)strlen(table) ? table[i] : 0; }
static int oneOf(char c, const char *letters) { return c && strchr(letters, c); }
static int yesNo(char c) { return oneOf(c, "YN"); }
static int empty(const char *s) { return !s || !*s; }
static int port(Printer *p) { return !p ? E_HANDLE : p->fd < 0 ? E_PORT_NOT_OPEN : E_SUCCESS; }

int PrinterCreator(void **printer, const char *model)
{
    Printer *p;
    if (!printer || empty(model)) return E_INVALID_PARAMETER;
    if (!(p = malloc(sizeof *p))) return E_MEMORY;
    p->fd = -1;
    *printer = p;
    return E_SUCCESS;
}

int PrinterDestroy(Printer *p)
{
    if (!p) return E_HANDLE;
    if (p->fd >= 0) close(p->fd);
    free(p);
    return E_SUCCESS;
}

int PortOpen(Printer *p, const char *ioSetting)
{
    const char *path = getenv("ZPL_PRINTER");
    if (!p) return E_HANDLE;
    if (empty(ioSetting)) return E_INVALID_PARAMETER;
    if (empty(path)) return E_PORT_OPEN;
    if (p->fd >= 0) close(p->fd);
    p->fd = open(path, O_RDWR | O_APPEND | O_CREAT, 0644);
    p->readPos = 0;
    return p->fd < 0 ? E_PORT_OPEN : E_SUCCESS;
}

int PortClose(Printer *p)
{
    int rc = port(p);
    if (rc) return rc;
    close(p->fd);
    p->fd = -1;
    return E_SUCCESS;
}

int WriteData(Printer *p, const unsigned char *data, int writeNum)
{
    ssize_t n;
    int rc = port(p);
    if (rc) return rc;
    if (!data || writeNum < 0) return E_INVALID_PARAMETER;
    for (; writeNum > 0; data += n, writeNum -= n)
        if ((n = write(p->fd, data, writeNum)) <= 0) return E_IO;
    return E_SUCCESS;
}

int ReadData(Printer *p, unsigned char *data, int readNum, int *preadedNum)
{
    ssize_t n;
    int rc = port(p);
    if (rc) return rc;
    if (!data || readNum < 0 || !preadedNum) return E_INVALID_PARAMETER;
    if ((n = pread(p->fd, data, readNum, p->readPos)) < 0) return E_IO;
    p->readPos += n;
    *preadedNum = (int)n;
    return E_SUCCESS;
}

int DirectIO(Printer *p, const unsigned char *writeData, int writeNum, unsigned char *readData, int readNum, int *preadedNum)
{
    int rc = WriteData(p, writeData, writeNum);
    return rc ? rc : ReadData(p, readData, readNum, preadedNum);
}

/* Formats one ZPL command and sends it to the port; WriteData checks the handle and the port. */
static int zpl(Printer *p, const char *format, ...)
{
    va_list args;
    char *command;
    int n, rc;
    va_start(args, format);
    n = vasprintf(&command, format, args);
    va_end(args);
    if (n < 0) return E_MEMORY;
    rc = WriteData(p, (unsigned char *)command, n);
    free(command);
    return rc;
}

int ZPL_StartFormat(Printer *p) { return zpl(p, "^XA\n"); }
int ZPL_EndFormat(Printer *p) { return zpl(p, "^XZ\n"); }

int ZPL_SetChangeFontEncoding(Printer *p, int encodetype)
{
    if (encodetype < 0 || encodetype > 36) return E_INVALID_PARAMETER;
    return zpl(p, "^CI%d\n", encodetype);
}

int ZPL_Text(Printer *p, int xPos, int yPos, int fontNum, int orientation, int fontWidth, int fontHeight, const char *text)
{
    char font = letter(FONTS, fontNum), o = letter(ORIENTATIONS, orientation);
    if (!font || !o || empty(text)) return E_INVALID_PARAMETER;
    return zpl(p, "^FO%d,%d^A%c%c,%d,%d^FD%s^FS\n", xPos, yPos, font, o, fontHeight, fontWidth, text);
}

int ZPL_BarCode39(Printer *p, int xPos, int yPos, int orientation, int moduleWidth, int codeHeight, char line, char lineAboveCode, char digit, const char *text)
{
    char o = letter(ORIENTATIONS, orientation);
    if (!o || !yesNo(line) || !yesNo(lineAboveCode) || !yesNo(digit) || empty(text)) return E_INVALID_PARAMETER;
    return zpl(p, "^FO%d,%d^BY%d^B3%c,%c,%d,%c,%c^FD%s^FS\n", xPos, yPos, moduleWidth, o, digit, codeHeight, line, lineAboveCode, text);
}

int ZPL_Pdf417(Printer *p, int xPos, int yPos, int orientation, int moduleWidth, int codeHeight, int securityLevel, int column, int rows, char truncate, const char *text)
{
    char o = letter(ORIENTATIONS, orientation);
    if (!o || !yesNo(truncate) || empty(text)) return E_INVALID_PARAMETER;
    return zpl(p, "^FO%d,%d^BY%d^B7%c,%d,%d,%d,%d,%c^FD%s^FS\n", xPos, yPos, moduleWidth, o, codeHeight, securityLevel, column, rows, truncate, text);
}

/* EAN-8 (^B8) and UPC/EAN extensions (^BS) take the same parameters. */
static int upcEan(Printer *p, char command, int xPos, int yPos, int orientation, int moduleWidth, int codeHeight, char line, char lineAboveCode, const char *text)
{
    char o = letter(ORIENTATIONS, orientation);
    if (!o || !yesNo(line) || !yesNo(lineAboveCode) || empty(text)) return E_INVALID_PARAMETER;
    return zpl(p, "^FO%d,%d^BY%d^B%c%c,%d,%c,%c^FD%s^FS\n", xPos, yPos, moduleWidth, command, o, codeHeight, line, lineAboveCode, text);
}

int ZPL_CodeEan8(Printer *p, int xPos, int yPos, int orientation, int moduleWidth, int codeHeight, char line, char lineAboveCode, const char *text)
{
    return upcEan(p, '8', xPos, yPos, orientation, moduleWidth, codeHeight, line, lineAboveCode, text);
}

int ZPL_UpcExtensions(Printer *p, int xPos, int yPos, int orientation, int moduleWidth, int codeHeight, char line, char lineAboveCode, const char *text)
{
    return upcEan(p, 'S', xPos, yPos, orientation, moduleWidth, codeHeight, line, lineAboveCode, text);
}

int ZPL_UpcaBarcode(Printer *p, int xPos, int yPos, int orientation, int moduleWidth, int codeHeight, char line, char lineAboveCode, char digit, const char *text)
{
    char o = letter(ORIENTATIONS, orientation);
    if (!o || !yesNo(line) || !yesNo(lineAboveCode) || !yesNo(digit) || empty(text)) return E_INVALID_PARAMETER;
    return zpl(p, "^FO%d,%d^BY%d^BU%c,%d,%c,%c,%c^FD%s^FS\n", xPos, yPos, moduleWidth, o, codeHeight, line, lineAboveCode, digit, text);
}

int ZPL_QRCode(Printer *p, int xPos, int yPos, int orientation, int model, int dpi, char eccLevel, int maskMode, const char *text)
{
    char o = letter(ORIENTATIONS, orientation);
    if (!o || !oneOf(eccLevel, "HQML") || empty(text)) return E_INVALID_PARAMETER;
    return zpl(p, "^FO%d,%d^BQ%c,%d,%d,%c,%d^FD%cA,%s^FS\n", xPos, yPos, o, model, dpi, eccLevel, maskMode, eccLevel, text);
}

int ZPL_GraphicBox(Printer *p, int xPos, int yPos, int width, int height, int thickness, int rounding)
{
    return zpl(p, "^FO%d,%d^GB%d,%d,%d,B,%d^FS\n", xPos, yPos, width, height, thickness, rounding);
}

int ZPL_GraphicCircle(Printer *p, int xPos, int yPos, int diameter, int thickness)
{
    return zpl(p, "^FO%d,%d^GC%d,%d,B^FS\n", xPos, yPos, diameter, thickness);
}

int ZPL_GraphicDiagonalLine(Printer *p, int xPos, int yPos, int width, int height, int thickness, int orientation)
{
    char o = letter(DIAGONALS, orientation);
    if (!o) return E_INVALID_PARAMETER;
    return zpl(p, "^FO%d,%d^GD%d,%d,%d,B,%c^FS\n", xPos, yPos, width, height, thickness, o);
}

int ZPL_GraphicEllipse(Printer *p, int xPos, int yPos, int width, int height, int thickness)
{
    return zpl(p, "^FO%d,%d^GE%d,%d,%d,B^FS\n", xPos, yPos, width, height, thickness);
}

int ZPL_GraphicSymbol(Printer *p, int xPos, int yPos, int orientation, int width, int height, const char *type)
{
    char o = letter(ORIENTATIONS, orientation);
    if (!o || empty(type) || type[1] || !oneOf(*type, "ABCDE")) return E_INVALID_PARAMETER;
    return zpl(p, "^FO%d,%d^GS%c,%d,%d^FD%s^FS\n", xPos, yPos, o, height, width, type);
}

/* Little-endian unsigned number of n bytes. */
static unsigned le(const unsigned char *b, int n)
{
    unsigned v = 0;
    while (n--) v = v << 8 | b[n];
    return v;
}

static int dark(const unsigned char *bgr) { return bgr[2] * 299 + bgr[1] * 587 + bgr[0] * 114 < 128 * 1000; }

/* Reads an uncompressed 1-bit or 24-bit BMP and sends it as ^GFA hex rows, dark pixels as 1. */
int ZPL_PrintImage(Printer *p, int xPos, int yPos, const char *imgName)
{
    FILE *f;
    unsigned char *bmp = NULL, *pixels, *palette;
    char *hex = NULL;
    long size;
    int rc = port(p), width, height, rows, bpp, stride, rowBytes, row, x;
    if (rc) return rc;
    if (empty(imgName)) return E_INVALID_PARAMETER;
    if (!(f = fopen(imgName, "rb"))) return E_IMAGE;
    rc = E_IMAGE;
    if (fseek(f, 0, SEEK_END) || (size = ftell(f)) < 54 || fseek(f, 0, SEEK_SET)) goto done;
    if (!(bmp = malloc(size))) { rc = E_MEMORY; goto done; }
    if (fread(bmp, 1, size, f) != (size_t)size || bmp[0] != 'B' || bmp[1] != 'M') goto done;
    width = (int)le(bmp + 18, 4);
    height = (int)le(bmp + 22, 4);
    bpp = (int)le(bmp + 28, 2);
    pixels = bmp + le(bmp + 10, 4);
    palette = bmp + 14 + le(bmp + 14, 4);
    stride = (width * bpp + 31) / 32 * 4;
    rowBytes = (width + 7) / 8;
    rows = abs(height);
    if ((bpp != 1 && bpp != 24) || le(bmp + 30, 4) || width <= 0 || rows == 0 || width > 1 << 15 || rows > 1 << 15
        || pixels + (long)stride * rows > bmp + size || (bpp == 1 && palette + 8 > bmp + size)) goto done;
    if (!(hex = malloc(2 * rowBytes * rows + 1))) { rc = E_MEMORY; goto done; }
    for (row = 0; row < rows; row++) {
        /* Rows are stored bottom-up unless the height is negative. */
        const unsigned char *line = pixels + (long)stride * (height > 0 ? height - 1 - row : row);
        for (x = 0; x < rowBytes * 8; x += 8) {
            int bits = 0, bit;
            for (bit = x; bit < x + 8 && bit < width; bit++)
                if (dark(bpp == 24 ? line + 3 * bit : palette + 4 * (line[bit / 8] >> (7 - bit % 8) & 1)))
                    bits |= 0x80 >> (bit - x);
            sprintf(hex + 2 * (row * rowBytes + x / 8), "%02X", bits);
        }
    }
    rc = zpl(p, "^FO%d,%d^GFA,%d,%d,%d,%s^FS\n", xPos, yPos, rowBytes * rows, rowBytes * rows, rowBytes, hex);
done:
    fclose(f);
    free(bmp);
    free(hex);
    return rc;
}

int ZPL_SetDiagnosticsMode(Printer *p, int isEnable)
{
    if (isEnable != 0 && isEnable != 1) return E_INVALID_PARAMETER;
    return zpl(p, isEnable ? "~JD\n" : "~JE\n");
}

int ZPL_SetPrintOrientation(Printer *p, int orientation)
{
    char o = letter(ORIENTATIONS, orientation);
    if (o != 'N' && o != 'I') return E_INVALID_PARAMETER;
    return zpl(p, "^PO%c\n", o);
}

int ZPL_SetPrintRate(Printer *p, int printSpeed, int slewSpeed, int backfeedSpeed)
{
    return zpl(p, "^PR%d,%d,%d\n", printSpeed, slewSpeed, backfeedSpeed);
}

int ZPL_SetPrintDarkness(Printer *p, int darkness)
{
    if (darkness < 0 || darkness > 30) return E_INVALID_PARAMETER;
    return zpl(p, "~SD%02d\n", darkness);
}

int ZPL_PrintConfigurationLabel(Printer *p) { return zpl(p, "~WC\n"); }

int ZPL_SetPrintMode(Printer *p, char mode, char prePeelSelect)
{
    if (!oneOf(mode, "TPRACDFK") || !yesNo(prePeelSelect)) return E_INVALID_PARAMETER;
    return zpl(p, "^MM%c,%c\n", mode, prePeelSelect);
}

int ZPL_SetPrintQuantity(Printer *p, int totalQuantity, int pauseAndCutValue, int replicatesOfEachSerialNumber, char overridePauseCount)
{
    if (totalQuantity < 1 || !yesNo(overridePauseCount)) return E_INVALID_PARAMETER;
    return zpl(p, "^PQ%d,%d,%d,%c\n", totalQuantity, pauseAndCutValue, replicatesOfEachSerialNumber, overridePauseCount);
}

int ZPL_RfidWrite(Printer *p, char format, int begin, int size, int memoryBlock, const char *text)
{
    if (!oneOf(format, "AHE") || empty(text)) return E_INVALID_PARAMETER;
    return zpl(p, "^RFW,%c,%d,%d,%d^FD%s^FS\n", format, begin, size, memoryBlock, text);
}

int ZPL_RfidRead(Printer *p, char format, int begin, int size, int memoryBlock, const char *headText, const char *tailText)
{
    if (!oneOf(format, "AHE")) return E_INVALID_PARAMETER;
    return zpl(p, "^RFR,%c,%d,%d,%d^FN1^FS^HV1,%d,%s,%s^FS\n", format, begin, size, memoryBlock, size,
               headText ? headText : "", tailText ? tailText : "");
}

int ZPL_RfidCalibration(Printer *p) { return zpl(p, "^HR\n"); }
