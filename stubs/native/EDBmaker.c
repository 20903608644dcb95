/* Stand-in for EDBmaker.dll, the e-prescription 2D barcode encoder: EDBInker writes edbimg.bmp
   into the current folder holding the data as a QR Code (error-correction level L, so the record of a long
   prescription fits), made by libzint. On Korean Windows the DLL receives the record in the ANSI code page
   (CP949, a Korean character two bytes, as the fixed-width layout counts it); under Mono it arrives as UTF-8,
   so it is turned back into CP949 before it is encoded. */
#include <iconv.h>
#include <stdint.h>
#include <stdlib.h>
#include <string.h>
#include <zint.h>

int64_t EDB_BPE_Initialize(void) { return 0; }

void EDB_BPE_Terminate(void) {}

int64_t EDBInker(const char *data, char *ret)
{
    if (!data) return -1;
    size_t inLeft = strlen(data), outLeft = inLeft + 1;
    char *record = malloc(outLeft), *in = (char *)data, *out = record;
    iconv_t cd = iconv_open("CP949", "UTF-8");
    if (cd == (iconv_t)-1 || iconv(cd, &in, &inLeft, &out, &outLeft) == (size_t)-1) {
        if (cd != (iconv_t)-1) iconv_close(cd);
        free(record);
        return -1;
    }
    iconv_close(cd);
    struct zint_symbol *symbol = ZBarcode_Create();
    symbol->symbology = BARCODE_QRCODE;
    symbol->input_mode = DATA_MODE;
    symbol->option_1 = 1;
    symbol->output_options |= BARCODE_QUIET_ZONES;
    strcpy(symbol->outfile, "edbimg.bmp");
    int error = ZBarcode_Encode_and_Print(symbol, (unsigned char *)record, (int)(out - record), 0);
    ZBarcode_Delete(symbol);
    free(record);
    return error >= ZINT_ERROR ? error : 0;
}
