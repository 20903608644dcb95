/* Shared by the native stand-ins: opens the file named after a printer or port in the spool
   folder, for appending what the device would receive. The folder is $SOLDARIA_SPOOL, or else
   "spool" beside the stand-in's own .so (the program's folder). */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>

static FILE *spool_open(const char *name)
{
    char path[4096];
    const char *dir = getenv("SOLDARIA_SPOOL");
    Dl_info info;
    if (dir == NULL || *dir == 0) {
        dladdr((void *)spool_open, &info);
        snprintf(path, sizeof path, "%s", info.dli_fname);
        char *slash = strrchr(path, '/');
        strcpy(slash ? slash + 1 : path, "spool");
        dir = path;
    }
    mkdir(dir, 0777);
    char file[4096 + 256];
    snprintf(file, sizeof file, "%s/%s", dir, name);
    return fopen(file, "ab");
}
