/* Stand-in for tsclib.dll, the TSC label printer library: writes the TSPL the printer would
   receive from openport to closeport, appended to the file named after the port in the spool
   folder (spool.h). windowsfont, which the real library sends as a bitmap, is written as one
   WINDOWSFONT line with its position, height, rotation, style, face and text. */
#include "spool.h"

static FILE *port;

void openport(const char *name) { port = spool_open(name); }

void closeport(void)
{
    if (port) fclose(port);
    port = NULL;
}

void setup(const char *width, const char *height, const char *speed, const char *density,
           const char *sensor, const char *vertical, const char *offset)
{
    if (!port) return;
    fprintf(port, "SIZE %s mm, %s mm\r\nSPEED %s\r\nDENSITY %s\r\n%s %s mm, %s mm\r\n", width, height,
            speed, density, strcmp(sensor, "1") == 0 ? "BLINE" : "GAP", vertical, offset);
}

void clearbuffer(void)
{
    if (port) fputs("CLS\r\n", port);
}

void barcode(const char *x, const char *y, const char *type, const char *height, const char *readable,
             const char *rotation, const char *narrow, const char *wide, const char *code)
{
    if (port) fprintf(port, "BARCODE %s,%s,\"%s\",%s,%s,%s,%s,%s,\"%s\"\r\n", x, y, type, height, readable,
                      rotation, narrow, wide, code);
}

void windowsfont(int x, int y, int height, int rotation, int style, int underline, const char *face,
                 const char *text)
{
    if (port) fprintf(port, "WINDOWSFONT %d,%d,%d,%d,%d,%d,\"%s\",\"%s\"\r\n", x, y, height, rotation, style,
                      underline, face, text);
}

void printlabel(const char *sets, const char *copies)
{
    if (port) fprintf(port, "PRINT %s,%s\r\n", sets, copies);
}
