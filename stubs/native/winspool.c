/* Stand-in for winspool.drv's raw printing calls (a Zebra band printer fed ZPL): the bytes given
   to WritePrinter are appended to the file named after the printer in the spool folder
   (spool.h). The printer handle is the file descriptor. */
#include "spool.h"
#include <stdint.h>
#include <unistd.h>

int32_t OpenPrinterA(const char *name, int32_t *handle, int32_t defaults)
{
    FILE *file = spool_open(name);
    if (!file) return 0;
    *handle = dup(fileno(file));
    fclose(file);
    return 1;
}

int32_t StartDocPrinterA(int32_t handle, int32_t level, void *docInfo) { return 1; }

int32_t StartPagePrinter(int32_t handle) { return 1; }

int32_t WritePrinter(int32_t handle, const char *buffer, int32_t count, int32_t *written)
{
    *written = (int32_t)write(handle, buffer, count);
    return *written == count;
}

int32_t EndPagePrinter(int32_t handle) { return 1; }

int32_t EndDocPrinter(int32_t handle) { return 1; }

int32_t ClosePrinter(int32_t handle) { return close(handle) == 0; }
