/*
 * Stand-in for BXLLAPI.dll and BXLLAPI_x64.dll, the printer maker's Windows DLLs, which can't be had
 * here. It is written from the declarations and comments of src/SeltetecPrinterNative.vb and
 * src/mdlBXLLIB_x64.vb alone. It keeps one connection (a serial, parallel or USB path, or a TCP
 * socket) and turns each call into one line sent down it: the export's name and its arguments in
 * declared order, comma-separated, ended by CR LF. Whatever sits at the other end of the port (a
 * file, a TCP listener) stands in for the printer. stubs/BXLLAPI.targets builds it twice with gcc;
 * BXL_X64 makes BXLLAPI_x64.dll, whose ByRef String parameters arrive as char ** (AnsiBStr).
 */
#define _GNU_SOURCE
#include <errno.h>
#include <fcntl.h>
#include <limits.h>
#include <netdb.h>
#include <poll.h>
#include <stdarg.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/socket.h>
#include <termios.h>
#include <unistd.h>

/* Codes of ConnectPrinterEx/ExW, RFIDLock and RFIDCalibration; 0 is success. */
#define BXL_ERR_INTERFACE 1 /* unknown interface number */
#define BXL_ERR_PORT 2      /* the port could not be opened */
#define BXL_ERR_SEND 3      /* nothing connected, or the write failed */

#define STANDIN_VERSION "stand-in 1.0"
#define API __attribute__((visibility("default")))
#define B(x) ((x) != 0)

typedef int BOOL;
typedef int LONG; /* the DLL's 32-bit LONG; the x64 module's Long takes a whole 8-byte slot, read here as its low half */
#ifdef BXL_X64
typedef char **REFSTR; /* a ByRef String: a pointer to a BSTR of ANSI bytes */
#define REF(s) (*(s))
#else
typedef const char *REFSTR;
#define REF(s) (s)
#endif

static int conn = -1;
static BOOL show_msg;

/* Writes why something failed to standard error while SetShowMsgBox is set. */
static void fail(const char *what, const char *name) {
    if (show_msg) fprintf(stderr, "BXLLAPI: %s %s: %s\n", what, name, strerror(errno));
}

/* UTF-16 text as UTF-8; each result lives until four more have been made. */
static const char *utf8(const uint16_t *w) {
    static char *pool[4];
    static int next;
    size_t n = 0;
    while (w[n]) n++;
    char *out = malloc(n * 3 + 1), *o = out;
    for (size_t i = 0; i < n; i++) {
        uint32_t c = w[i];
        if (c >= 0xD800 && c < 0xDC00 && w[i + 1] >= 0xDC00 && w[i + 1] < 0xE000)
            c = 0x10000 + ((c - 0xD800) << 10) + (w[++i] - 0xDC00);
        if (c < 0x80) {
            *o++ = c;
        } else if (c < 0x800) {
            *o++ = 0xC0 | c >> 6;
            *o++ = 0x80 | (c & 0x3F);
        } else if (c < 0x10000) {
            *o++ = 0xE0 | c >> 12;
            *o++ = 0x80 | (c >> 6 & 0x3F);
            *o++ = 0x80 | (c & 0x3F);
        } else {
            *o++ = 0xF0 | c >> 18;
            *o++ = 0x80 | (c >> 12 & 0x3F);
            *o++ = 0x80 | (c >> 6 & 0x3F);
            *o++ = 0x80 | (c & 0x3F);
        }
    }
    *o = 0;
    free(pool[next]);
    pool[next] = out;
    next = (next + 1) % 4;
    return out;
}

static BOOL send_bytes(const void *data, size_t len) {
    const char *p = data;
    if (conn < 0) return 0;
    while (len > 0) {
        ssize_t n = write(conn, p, len);
        if (n < 0 && errno == EINTR) continue;
        if (n <= 0) return 0;
        p += n;
        len -= n;
    }
    return 1;
}

/* Sends one line, formatted as printf does, and CR LF. */
static BOOL line(const char *fmt, ...) {
    char *text;
    va_list ap;
    va_start(ap, fmt);
    int len = vasprintf(&text, fmt, ap);
    va_end(ap);
    if (len < 0) return 0;
    BOOL ok = send_bytes(text, len) && send_bytes("\r\n", 2);
    free(text);
    return ok;
}

/* Waits about two seconds at most for the printer to send something. */
static BOOL readable(void) {
    struct pollfd p = {conn, POLLIN, 0};
    return poll(&p, 1, 2000) > 0;
}

/* Sends the call's line, then reads the answer, one line holding a decimal number; -1 if none. */
static int ask(const char *name) {
    char buf[32];
    size_t n = 0;
    if (!line("%s", name)) return -1;
    while (n < sizeof buf - 1 && readable() && read(conn, buf + n, 1) == 1 && buf[n] != '\n') n++;
    buf[n] = 0;
    return n ? atoi(buf) : -1;
}

/* Reads the named file, then sends the line head with the file's byte count as its last field, the
   file's bytes and CR LF; False when the file can't be read. */
static BOOL image(const char *head, const char *path) {
    FILE *f = fopen(path, "rb");
    char *data = NULL;
    long size = -1;
    if (f && fseek(f, 0, SEEK_END) == 0 && (size = ftell(f)) >= 0) {
        rewind(f);
        data = malloc(size + 1);
        if (fread(data, 1, size, f) != (size_t)size) {
            free(data);
            data = NULL;
        }
    }
    if (f) fclose(f);
    if (!data) fail("cannot read", path);
    BOOL ok = data && line("%s,%ld", head, size) && send_bytes(data, size) && send_bytes("\r\n", 2);
    free(data);
    return ok;
}

static void disconnect(void) {
    if (conn >= 0) close(conn);
    conn = -1;
}

static BOOL open_path(const char *path) {
    disconnect();
    conn = open(path, O_RDWR | O_CREAT | O_APPEND | O_NOCTTY, 0644);
    if (conn < 0) fail("cannot open", path);
    return conn >= 0;
}

/* ---- Connecting ---- */

API BOOL ConnectSerial(const char *port, int baud, int dataBits, int parity, int stopBits) {
    struct termios t;
    if (!open_path(port)) return 0;
    if (!isatty(conn)) return 1;
    tcgetattr(conn, &t);
    cfmakeraw(&t);
    t.c_cflag &= ~(CSIZE | PARENB | PARODD | CSTOPB);
    t.c_cflag |= CLOCAL | CREAD | (dataBits == 5 ? CS5 : dataBits == 6 ? CS6 : dataBits == 7 ? CS7 : CS8);
    if (parity == 1 || parity == 2) t.c_cflag |= PARENB | (parity == 1 ? PARODD : 0);
    if (stopBits == 2) t.c_cflag |= CSTOPB;
    if (cfsetspeed(&t, baud) == 0 && tcsetattr(conn, TCSANOW, &t) == 0) return 1;
    fail("cannot set up", port);
    disconnect();
    return 0;
}

API BOOL ConnectSerialW(const uint16_t *port, int baud, int dataBits, int parity, int stopBits) {
    return ConnectSerial(utf8(port), baud, dataBits, parity, stopBits);
}

API BOOL ConnectParallel(const char *port) { return open_path(port); }
API BOOL ConnectParallelW(const uint16_t *port) { return open_path(utf8(port)); }

API BOOL ConnectUsb(void) {
    const char *path = getenv("BXLLAPI_USB");
    return open_path(path ? path : "/dev/usb/lp0");
}

API BOOL ConnectNet(const char *address, int port) {
    struct addrinfo hints = {.ai_socktype = SOCK_STREAM}, *list = NULL;
    char service[16];
    disconnect();
    snprintf(service, sizeof service, "%d", port);
    if (getaddrinfo(address, service, &hints, &list) != 0) list = NULL;
    for (struct addrinfo *a = list; a && conn < 0; a = a->ai_next) {
        conn = socket(a->ai_family, a->ai_socktype, a->ai_protocol);
        if (conn >= 0 && connect(conn, a->ai_addr, a->ai_addrlen) != 0) disconnect();
    }
    if (list) freeaddrinfo(list);
    if (conn < 0) fail("cannot connect to", address);
    return conn >= 0;
}

API BOOL ConnectNetW(const uint16_t *address, int port) { return ConnectNet(utf8(address), port); }

/* Interface 0 serial, 1 USB, 2 parallel, 3 network with the port name as "address:port". */
API int ConnectPrinterEx(int iface, const char *port, int baud, int dataBits, int parity, int stopBits) {
    BOOL ok;
    char *host, *colon;
    switch (iface) {
    case 0: ok = ConnectSerial(port, baud, dataBits, parity, stopBits); break;
    case 1: ok = ConnectUsb(); break;
    case 2: ok = ConnectParallel(port); break;
    case 3:
        host = strdup(port);
        colon = strrchr(host, ':');
        if (colon) *colon = 0;
        ok = colon && ConnectNet(host, atoi(colon + 1));
        free(host);
        break;
    default: return BXL_ERR_INTERFACE;
    }
    return ok ? 0 : BXL_ERR_PORT;
}

API int ConnectPrinterExW(int iface, const uint16_t *port, int baud, int dataBits, int parity, int stopBits) {
    return ConnectPrinterEx(iface, utf8(port), baud, dataBits, parity, stopBits);
}

API BOOL ConnectPrinter(int iface, const char *port, int baud, int dataBits, int parity, int stopBits) {
    return ConnectPrinterEx(iface, port, baud, dataBits, parity, stopBits) == 0;
}

API BOOL ConnectPrinterW(int iface, const uint16_t *port, int baud, int dataBits, int parity, int stopBits) {
    return ConnectPrinterEx(iface, utf8(port), baud, dataBits, parity, stopBits) == 0;
}

API BOOL DisconnectPrinter(void) {
    if (conn < 0) return 0;
    disconnect();
    return 1;
}

/* ---- Library and printer ---- */

API BOOL GetDllVersion(char *version) {
    strcpy(version, STANDIN_VERSION);
    return 1;
}

API int GetPrinterDPI(void) { return ask("GetPrinterDPI"); }
API int checkStatus(void) { return ask("checkStatus"); }

API BOOL SetShowMsgBox(BOOL show) {
    show_msg = show;
    return 1;
}

API BOOL SetConfigOfPrinter(int speed, int density, int orientation, BOOL autoCut, int cuttingPeriod, BOOL backFeeding) {
    return line("SetConfigOfPrinter,%d,%d,%d,%d,%d,%d", speed, density, orientation, B(autoCut), cuttingPeriod, B(backFeeding));
}

API BOOL SetPaper(int hMargin, int vMargin, int width, int length, int mediaType, int offset, int gap) {
    return line("SetPaper,%d,%d,%d,%d,%d,%d,%d", hMargin, vMargin, width, length, mediaType, offset, gap);
}

API BOOL SetCharacterset(int characterSet, int codepage) {
    return line("SetCharacterset,%d,%d", characterSet, codepage);
}

API BOOL ClearBuffer(void) { return line("ClearBuffer"); }

API BOOL Prints(int labelSet, int copies) { return line("Prints,%d,%d", labelSet, copies); }

/* ---- Text ---- */

API BOOL PrintDeviceFont(int x, int y, int font, int hMulti, int vMulti, int rotation, BOOL bold, const char *text) {
    return line("PrintDeviceFont,%d,%d,%d,%d,%d,%d,%d,%s", x, y, font, hMulti, vMulti, rotation, B(bold), text);
}

API BOOL PrintDeviceFontW(int codePage, int x, int y, int font, int hMulti, int vMulti, int rotation, BOOL bold,
                          const uint16_t *text) {
    return line("PrintDeviceFontW,%d,%d,%d,%d,%d,%d,%d,%d,%s", codePage, x, y, font, hMulti, vMulti, rotation, B(bold),
                utf8(text));
}

#define TRUE_FONT_FMT ",%d,%d,%s,%d,%d,%d,%d,%d,%s"
#define TRUE_FONT_ARGS(font, text) x, y, font, size, rotation, B(italic), B(bold), B(underline), text

#define TRUE_FONT(name, STR, conv)                                                                               \
    API BOOL name(int x, int y, STR font, int size, int rotation, BOOL italic, BOOL bold, BOOL underline,        \
                  STR text, BOOL compress) {                                                                     \
        return line(#name TRUE_FONT_FMT ",%d", TRUE_FONT_ARGS(conv(font), conv(text)), B(compress));             \
    }
#define TRUE_FONT_ALIGN(name, STR, conv)                                                                         \
    API BOOL name(int x, int y, STR font, int size, int rotation, BOOL italic, BOOL bold, BOOL underline,        \
                  STR text, int reserved, int alignment, BOOL compress) {                                        \
        return line(#name TRUE_FONT_FMT ",%d,%d,%d", TRUE_FONT_ARGS(conv(font), conv(text)), reserved, alignment, \
                    B(compress));                                                                                \
    }
#define AS_IS(s) (s)

TRUE_FONT(PrintTrueFont, const char *, AS_IS)
TRUE_FONT(PrintTrueFontW, const uint16_t *, utf8)
TRUE_FONT(PrintTrueFontLib, const char *, AS_IS)
TRUE_FONT(PrintTrueFontLibW, const uint16_t *, utf8)
TRUE_FONT_ALIGN(PrintTrueFontLibWithAlign, const char *, AS_IS)
TRUE_FONT_ALIGN(PrintTrueFontLibWithAlignW, const uint16_t *, utf8)

#define VECTOR_FONT(name, STR, conv)                                                                             \
    API BOOL name(int x, int y, const char *font, int width, int height, const char *spacing, BOOL bold,         \
                  BOOL reverse, BOOL style, int rotation, const char *alignment, int direction, STR data) {      \
        return line(#name ",%d,%d,%s,%d,%d,%s,%d,%d,%d,%d,%s,%d,%s", x, y, font, width, height, spacing, B(bold), \
                    B(reverse), B(style), rotation, alignment, direction, conv(data));                           \
    }

VECTOR_FONT(PrintVectorFont, const char *, AS_IS)
VECTOR_FONT(PrintVectorFontW, const uint16_t *, utf8)

/* ---- Barcodes and 2D codes ---- */

API BOOL Print1DBarcode(int x, int y, int type, int narrow, int wide, int height, int rotation, int hri, const char *data) {
    return line("Print1DBarcode,%d,%d,%d,%d,%d,%d,%d,%d,%s", x, y, type, narrow, wide, height, rotation, hri, data);
}

API BOOL PrintQRCode(int x, int y, int model, int ecc, int size, int rotation, const char *data) {
    return line("PrintQRCode,%d,%d,%d,%d,%d,%d,%s", x, y, model, ecc, size, rotation, data);
}

API BOOL PrintPDF417(int x, int y, int maxRow, int maxCol, int ecLevel, int dataType, BOOL hri, int origin,
                     int moduleWidth, int barHeight, int rotation, const char *data) {
    return line("PrintPDF417,%d,%d,%d,%d,%d,%d,%d,%d,%d,%d,%d,%s", x, y, maxRow, maxCol, ecLevel, dataType, B(hri),
                origin, moduleWidth, barHeight, rotation, data);
}

API BOOL PrintMaxiCode(int x, int y, int mode, const char *data) {
    return line("PrintMaxiCode,%d,%d,%d,%s", x, y, mode, data);
}

API BOOL PrintDataMatrix(int x, int y, int size, BOOL reverse, int rotation, const char *data) {
    return line("PrintDataMatrix,%d,%d,%d,%d,%d,%s", x, y, size, B(reverse), rotation, data);
}

API BOOL PrintAztec(LONG x, LONG y, LONG size, LONG extendedChannel, LONG eccSymbol, LONG menuSymbol,
                    LONG numberOfSymbols, LONG optionalId, LONG rotation, REFSTR data) {
    return line("PrintAztec,%d,%d,%d,%d,%d,%d,%d,%d,%d,%s", x, y, size, extendedChannel, eccSymbol,
                menuSymbol, numberOfSymbols, optionalId, rotation, REF(data));
}

API BOOL PrintCode49(LONG x, LONG y, LONG narrow, LONG wide, LONG height, LONG hri, LONG starting, LONG rotation,
                     REFSTR data) {
    return line("PrintCode49,%d,%d,%d,%d,%d,%d,%d,%d,%s", x, y, narrow, wide, height, hri, starting,
                rotation, REF(data));
}

API BOOL PrintCODABLOCK(LONG x, LONG y, LONG narrow, LONG wide, LONG height, LONG security, LONG dataColumns,
                        REFSTR mode, LONG rowsEncode, LONG rotation, REFSTR data) {
    return line("PrintCODABLOCK,%d,%d,%d,%d,%d,%d,%d,%s,%d,%d,%s", x, y, narrow, wide, height,
                security, dataColumns, REF(mode), rowsEncode, rotation, REF(data));
}

API BOOL PrintMicroPDF(LONG x, LONG y, LONG moduleWidth, LONG barHeight, LONG mode, LONG rotation, REFSTR data) {
    return line("PrintMicroPDF,%d,%d,%d,%d,%d,%d,%s", x, y, moduleWidth, barHeight, mode, rotation,
                REF(data));
}

API BOOL PrintIMB(LONG x, LONG y, LONG rotation, LONG hri, REFSTR data) {
    return line("PrintIMB,%d,%d,%d,%d,%s", x, y, rotation, hri, REF(data));
}

API BOOL PrintMSIBarcode(LONG x, LONG y, LONG narrow, LONG wide, LONG height, LONG checkDigit, LONG checkDigitHri,
                         LONG rotation, LONG hri, REFSTR data) {
    return line("PrintMSIBarcode,%d,%d,%d,%d,%d,%d,%d,%d,%d,%s", x, y, narrow, wide, height,
                checkDigit, checkDigitHri, rotation, hri, REF(data));
}

API BOOL PrintPlesseyBarcode(LONG x, LONG y, LONG narrow, LONG wide, LONG height, LONG checkDigitHri, LONG rotation,
                             LONG hri, REFSTR data) {
    return line("PrintPlesseyBarcode,%d,%d,%d,%d,%d,%d,%d,%d,%s", x, y, narrow, wide, height,
                checkDigitHri, rotation, hri, REF(data));
}

API BOOL PrintTLC39Barcode(LONG x, LONG y, LONG narrow, LONG wide, LONG height, LONG pdf417Height,
                           LONG pdf417NarrowWidth, LONG rotation, REFSTR data) {
    return line("PrintTLC39Barcode,%d,%d,%d,%d,%d,%d,%d,%d,%s", x, y, narrow, wide, height,
                pdf417Height, pdf417NarrowWidth, rotation, REF(data));
}

API BOOL PrintRSSBarcode(LONG x, LONG y, LONG rssType, LONG magnification, LONG separatorHeight, LONG barcodeHeight,
                         LONG segmentWidth, LONG rotation, REFSTR data) {
    return line("PrintRSSBarcode,%d,%d,%d,%d,%d,%d,%d,%d,%s", x, y, rssType, magnification,
                separatorHeight, barcodeHeight, segmentWidth, rotation, REF(data));
}

/* ---- Shapes and bitmap files ---- */

API BOOL PrintBlock(int x1, int y1, int x2, int y2, int option, int thickness) {
    return line("PrintBlock,%d,%d,%d,%d,%d,%d", x1, y1, x2, y2, option, thickness);
}

API BOOL PrintCircle(int x, int y, int diameter, int multi) {
    return line("PrintCircle,%d,%d,%d,%d", x, y, diameter, multi);
}

API BOOL PrintImageLib(int x, int y, const char *file, int dither, BOOL compress) {
    char head[PATH_MAX + 64];
    snprintf(head, sizeof head, "PrintImageLib,%d,%d,%s,%d,%d", x, y, file, dither, B(compress));
    return image(head, file);
}

API BOOL PrintImageLibW(int x, int y, const uint16_t *file, int dither, int compress) {
    char head[PATH_MAX + 64];
    const char *path = utf8(file);
    snprintf(head, sizeof head, "PrintImageLibW,%d,%d,%s,%d,%d", x, y, path, dither, compress);
    return image(head, path);
}

API BOOL PrintImageLZMA(int x, int y, const char *file, int dither) {
    char head[PATH_MAX + 64];
    snprintf(head, sizeof head, "PrintImageLZMA,%d,%d,%s,%d", x, y, file, dither);
    return image(head, file);
}

API BOOL PrintImageLZMAW(int x, int y, const uint16_t *file, int dither) {
    char head[PATH_MAX + 64];
    const char *path = utf8(file);
    snprintf(head, sizeof head, "PrintImageLZMAW,%d,%d,%s,%d", x, y, path, dither);
    return image(head, path);
}

/* ---- Raw data ---- */

API BOOL PrintDirect(const char *data, BOOL addCrLf) {
    return send_bytes(data, strlen(data)) && (!addCrLf || send_bytes("\r\n", 2));
}

API BOOL WriteBuff(const unsigned char *buffer, int count, int *written) {
    BOOL ok = send_bytes(buffer, count);
    *written = ok ? count : 0;
    return ok;
}

API BOOL ReadBuff(unsigned char *buffer, int count, int *got) {
    ssize_t n = 0;
    if (conn < 0) return 0;
    if (readable()) n = read(conn, buffer, count);
    *got = n > 0 ? n : 0;
    return 1;
}

/* ---- RFID ---- */

API BOOL RFIDSetup(const unsigned char *type, int retries, int labels, int *radioPower) {
    return line("RFIDSetup,%s,%d,%d,%d", (const char *)type, retries, labels, *radioPower);
}

API BOOL RFIDWrite(int dataType, int startingBlock, int writeBytes, char **data) {
    return line("RFIDWrite,%d,%d,%d,%s", dataType, startingBlock, writeBytes, *data);
}

API int RFIDLock(void) { return line("RFIDLock") ? 0 : BXL_ERR_SEND; }
API int RFIDCalibration(void) { return line("RFIDCalibration") ? 0 : BXL_ERR_SEND; }
