/* Stand-in for CUPS's libcups.so.2, found first through LD_LIBRARY_PATH: answers the three calls that
   Mono's System.Drawing.Printing.PrinterSettings.InstalledPrinters makes (cupsGetDefault, cupsGetDests,
   cupsFreeDests) from the stand-in printer list, the file that the environment variable STUB_PRINTERS
   names, one printer a line. A real CUPS cannot hold a Windows printer name with spaces. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

typedef struct { char *name, *value; } cups_option_t;
typedef struct { char *name, *instance; int is_default, num_options; cups_option_t *options; } cups_dest_t;

const char *cupsGetDefault(void) { return NULL; }

int cupsGetDests(cups_dest_t **dests)
{
    const char *path = getenv("STUB_PRINTERS");
    FILE *f = path ? fopen(path, "r") : NULL;
    char line[1024];
    int n = 0;
    *dests = NULL;
    while (f && fgets(line, sizeof line, f)) {
        line[strcspn(line, "\r\n")] = 0;
        if (!*line)
            continue;
        *dests = realloc(*dests, (n + 1) * sizeof **dests);
        memset(*dests + n, 0, sizeof **dests);
        (*dests)[n++].name = strdup(line);
    }
    if (f)
        fclose(f);
    return n;
}

void cupsFreeDests(int n, cups_dest_t *dests)
{
    while (n-- > 0)
        free(dests[n].name);
    free(dests);
}
