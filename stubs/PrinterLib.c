/*
 * Stand-in for PrinterLib.dll, the receipt printer's driver, so that PrinterLibNet runs under Mono
 * without the device. Built as libPrinterLib.so, which Mono loads for "PrinterLib.dll".
 * It exports the functions of PrinterLibNet's dllApi and answers with the codes of
 * PrinterLibNet.Def. The paper: what is printed is appended to the file named by PRINTERLIB_OUT,
 * or written to standard output when that is unset. Images print as text rows, top row first,
 * '#' for each dark dot.
 */
#include <stdarg.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

enum {
  PRN_NORMAL = 0, PRN_NOTOPEN = 1, PRN_ALREADY_OPEN = 3, PRN_FILE_NOTEXIST = 6,
  PRN_FILEFORMAT_ERROR = 7, PRN_PARAMETER_ERROR = 9, PRN_DECODE_ERROR = 19
};

#define DEFAULT_PAPER_WIDTH 576 /* dots: 72 mm at 8 dots a mm */
#define PROPERTIES 7

static int opened, last_error, paper_width = DEFAULT_PAPER_WIDTH, property[PROPERTIES];
static int in_line;           /* text printed since the last line end */
static char barcode[256];     /* the last barcode printed since PRNResetDecoder */
static int barcode_len = -1;  /* -1: none */

static int answer(int code) {
  if (code != PRN_NORMAL) last_error = code;
  return code;
}

static void paper(const char *format, ...) {
  const char *out = getenv("PRINTERLIB_OUT");
  FILE *f = out ? fopen(out, "a") : NULL;
  va_list args;
  va_start(args, format);
  vfprintf(f ? f : stdout, format, args);
  va_end(args);
  if (f) fclose(f); else fflush(stdout);
}

/* Images and notes start on a line of their own. */
static void end_line(void) {
  if (in_line) paper("\n");
  in_line = 0;
}

/* A 1-bit image: rows of stride bytes, the high bit first; a dot whose bit is ink is dark. */
struct image {
  const uint8_t *rows;
  long size;      /* bytes there are: the dots past them print blank */
  int stride, bottom_up, ink;
};

static void print_image(const struct image *im, int width, int height) {
  char *line = malloc(width + 2);
  end_line();
  for (int y = 0; y < height; y++) {
    long row = (long)(im->bottom_up ? height - 1 - y : y) * im->stride;
    int n = 0;
    for (int x = 0; x < width; x++) {
      long at = row + x / 8;
      int dark = at < im->size && ((im->rows[at] >> (7 - x % 8)) & 1) == im->ink;
      line[x] = dark ? '#' : ' ';
      if (dark) n = x + 1;
    }
    strcpy(line + n, "\n");
    paper("%s", line);
  }
  free(line);
}

int PRNOpen(void) {
  if (opened) return answer(PRN_ALREADY_OPEN);
  opened = 1;
  return PRN_NORMAL;
}

int PRNClose(void) {
  if (!opened) return answer(PRN_NOTOPEN);
  end_line();
  opened = 0;
  return PRN_NORMAL;
}

int PRNInitializePrinter(void) {
  if (!opened) return answer(PRN_NOTOPEN);
  paper_width = DEFAULT_PAPER_WIDTH;
  memset(property, 0, sizeof property);
  return PRN_NORMAL;
}

int PRNPrintScreen(void) {
  if (!opened) return answer(PRN_NOTOPEN);
  end_line();
  paper("[copy of the screen]\n");
  return PRN_NORMAL;
}

int PRNPrintWindow(void *hClientWindow) {
  if (!opened) return answer(PRN_NOTOPEN);
  end_line();
  paper("[copy of window %p]\n", hClientWindow);
  return PRN_NORMAL;
}

/* Text; a CR ends the line. ESC Y n, ESC O n and ESC S w h are commands, not printed. */
int PRNTextOut(int dwLength, const char *szTextData) {
  (void)dwLength;
  if (!opened) return answer(PRN_NOTOPEN);
  for (const char *c = szTextData; *c; c++) {
    if (*c == 27) {
      int params = c[1] == 'S' ? 2 : (c[1] == 'Y' || c[1] == 'O') ? 1 : 0;
      if (c[1]) c++;
      while (params-- > 0 && c[1]) c++;
    } else if (*c == '\r') {
      paper("\n");
      in_line = 0;
    } else {
      int run = (int)strcspn(c, "\x1b\r"); /* the plain text up to the next command or CR */
      paper("%.*s", run, c);
      c += run - 1;
      in_line = 1;
    }
  }
  return PRN_NORMAL;
}

int PRNImageOut(int dwWidth, int dwHeight, int dwFeedLength, const uint8_t *pbyImageData) {
  (void)dwFeedLength;
  if (!opened) return answer(PRN_NOTOPEN);
  struct image im = { pbyImageData, 0, (dwWidth + 7) / 8, 0, 1 };
  /* Mono hands a byte[] over as its first element, with the array's length in the word before. */
  if (pbyImageData) im.size = *(const uint32_t *)(pbyImageData - 8);
  if (dwWidth <= 0 || dwHeight <= 0 || im.size < (long)im.stride * dwHeight)
    return answer(PRN_PARAMETER_ERROR);
  print_image(&im, dwWidth, dwHeight);
  return PRN_NORMAL;
}

static int32_t le32(const uint8_t *p) {
  return (int32_t)(p[0] | p[1] << 8 | p[2] << 16 | (uint32_t)p[3] << 24);
}

/* A 1-bit BMP file; a backslash in the path stands for '/'. */
int PRNBMPOut(const char *szFilename) {
  if (!opened) return answer(PRN_NOTOPEN);
  char *path = strdup(szFilename);
  for (char *c = path; *c; c++)
    if (*c == '\\') *c = '/';
  FILE *f = fopen(path, "rb");
  free(path);
  if (!f) return answer(PRN_FILE_NOTEXIST);
  uint8_t *bmp = NULL;
  long size = 0;
  for (size_t n = 1; n > 0; size += n) {
    bmp = realloc(bmp, size + 4096);
    n = fread(bmp + size, 1, 4096, f);
  }
  fclose(f);
  int code = PRN_FILEFORMAT_ERROR;
  if (size >= 62 && bmp[0] == 'B' && bmp[1] == 'M' && bmp[28] == 1 && bmp[29] == 0) {
    int width = le32(bmp + 18), height = le32(bmp + 22), offset = le32(bmp + 10);
    const uint8_t *palette = bmp + 14 + le32(bmp + 14); /* two entries: blue, green, red, 0 */
    int ink = palette[0] + palette[1] + palette[2] < 384 ? 0 : 1;
    struct image im = { bmp + offset, size - offset, (width + 31) / 32 * 4, height > 0, ink };
    if (width > 0 && height != 0 && offset < size && palette + 8 <= bmp + size) {
      print_image(&im, width, abs(height));
      code = PRN_NORMAL;
    }
  }
  free(bmp);
  return answer(code);
}

int PRNBarcodeOut(int dwCode, int dwHeight, int dwCheckDigit, int dwFont, int dwLeftMargin,
                  int dwDirection, int dwLength, const char *szBarcodeData) {
  (void)dwHeight; (void)dwCheckDigit; (void)dwFont; (void)dwLeftMargin; (void)dwDirection;
  if (!opened) return answer(PRN_NOTOPEN);
  if (dwLength < 0 || dwLength >= (int)sizeof barcode || (size_t)dwLength > strlen(szBarcodeData))
    return answer(PRN_PARAMETER_ERROR);
  end_line();
  paper("[barcode %d: %.*s]\n", dwCode, dwLength, szBarcodeData);
  memcpy(barcode, szBarcodeData, dwLength);
  barcode_len = dwLength;
  return PRN_NORMAL;
}

int PRNResetDecoder(void) {
  if (!opened) return answer(PRN_NOTOPEN);
  barcode_len = -1;
  return PRN_NORMAL;
}

int PRNDecodeBarcode(int *dwDataLen, char *szBarcodeData) {
  if (!opened) return answer(PRN_NOTOPEN);
  if (barcode_len < 0) return answer(PRN_DECODE_ERROR);
  memcpy(szBarcodeData, barcode, barcode_len);
  *dwDataLen = barcode_len;
  return PRN_NORMAL;
}

int PRNCheckMarker(void) { return answer(opened ? PRN_NORMAL : PRN_NOTOPEN); }

int PRNGetStatus(void) { return answer(opened ? PRN_NORMAL : PRN_NOTOPEN); }

int PRNGetLastError(void) { return last_error; }

int PRNSetPaperWidth(int dwWidth) {
  if (!opened) return answer(PRN_NOTOPEN);
  paper_width = dwWidth;
  return PRN_NORMAL;
}

int PRNGetPaperWidth(int *pdwWidth) {
  if (!opened) return answer(PRN_NOTOPEN);
  *pdwWidth = paper_width;
  return PRN_NORMAL;
}

int PRNSetPrinterProperty(int dwPaperType, int dwDepth, int dwSpeed, int dwAutoloading,
                          int dwAutolodingLength, int dwPreHeat, int dwPrintContinuation) {
  if (!opened) return answer(PRN_NOTOPEN);
  int set[PROPERTIES] = { dwPaperType, dwDepth, dwSpeed, dwAutoloading, dwAutolodingLength,
                          dwPreHeat, dwPrintContinuation };
  memcpy(property, set, sizeof property);
  return PRN_NORMAL;
}

int PRNGetPrinterProperty(int *pdwPaperType, int *pdwDepth, int *pdwSpeed, int *pdwAutoloading,
                          int *pdwAutolodingLength, int *pdwPreHeat, int *pdwPrintContinuation) {
  if (!opened) return answer(PRN_NOTOPEN);
  int *get[PROPERTIES] = { pdwPaperType, pdwDepth, pdwSpeed, pdwAutoloading, pdwAutolodingLength,
                           pdwPreHeat, pdwPrintContinuation };
  for (int i = 0; i < PROPERTIES; i++) *get[i] = property[i];
  return PRN_NORMAL;
}
