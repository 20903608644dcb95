/* Stand-in for bxllib.dll (BXLLIB.dll), the Bixolon label printer library: writes one line per
   call with its arguments, appended to the file named after the connected printer in the spool
   folder (spool.h). Booleans arrive as 4-byte ints. */
#include "spool.h"
#include <stdarg.h>

static FILE *printer;

static int line(const char *format, ...)
{
    va_list args;
    if (!printer) return 0;
    va_start(args, format);
    vfprintf(printer, format, args);
    va_end(args);
    fputs("\r\n", printer);
    return 1;
}

int ConnectPrinter(const char *name)
{
    if (name == NULL || *name == 0) return 0;
    printer = spool_open(name);
    return line("ConnectPrinter \"%s\"", name);
}

int DisconnectPrinter(void)
{
    int ok = line("DisconnectPrinter");
    if (printer) fclose(printer);
    printer = NULL;
    return ok;
}

int StartLabel(void) { return line("StartLabel"); }

void EndLabel(void) { line("EndLabel"); }

int ClearBuffer(void) { return line("ClearBuffer"); }

int SetConfigOfPrinter(int speed, int density, int orientation, int autoCut, int cuttingPeriod, int backFeeding)
{
    return line("SetConfigOfPrinter %d,%d,%d,%d,%d,%d", speed, density, orientation, autoCut, cuttingPeriod,
                backFeeding);
}

int SetPaper(int horizontalMargin, int verticalMargin, int width, int length, int mediaType, int offset, int gap)
{
    return line("SetPaper %d,%d,%d,%d,%d,%d,%d", horizontalMargin, verticalMargin, width, length, mediaType,
                offset, gap);
}

int PrintTrueFont(int x, int y, const char *font, int size, int rotation, int italic, int bold, int underline,
                  const char *text, int compression)
{
    return line("PrintTrueFont %d,%d,\"%s\",%d,%d,%d,%d,%d,\"%s\",%d", x, y, font, size, rotation, italic, bold,
                underline, text, compression);
}

int Print1DBarcode(int x, int y, int type, int narrow, int wide, int height, int rotation, int hri,
                   const char *data)
{
    return line("Print1DBarcode %d,%d,%d,%d,%d,%d,%d,%d,\"%s\"", x, y, type, narrow, wide, height, rotation, hri,
                data);
}

int Prints(int labelSet, int copies) { return line("Prints %d,%d", labelSet, copies); }
