/* Stand-in for EDBmaker.dll, the e-prescription 2D barcode encoder: EDBInker writes edbimg.bmp
   into the current folder holding the data as a PDF417 symbol, made by libzint. */
#include <stdint.h>
#include <string.h>
#include <zint.h>

int64_t EDB_BPE_Initialize(void) { return 0; }

void EDB_BPE_Terminate(void) {}

int64_t EDBInker(const char *data, char *ret)
{
    struct zint_symbol *symbol = data ? ZBarcode_Create() : NULL;
    if (!symbol) return -1;
    symbol->symbology = BARCODE_PDF417;
    strcpy(symbol->outfile, "edbimg.bmp");
    int error = ZBarcode_Encode_and_Print(symbol, (const unsigned char *)data, (int)strlen(data), 0);
    ZBarcode_Delete(symbol);
    return error >= ZINT_ERROR ? error : 0;
}
