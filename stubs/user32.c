/* Stand-in for the Windows desktop's user32.dll, built as libuser32.so.
   SystemParametersInfo with SPI_SETDESKWALLPAPER (20) makes the named file the
   desktop's wallpaper: it records "wallpaper <path>" on standard error and in
   the file that STUB_LOG names, and answers 1; a file it cannot read gets 0.
   A backslash in the path stands for a slash. */
#include <stdio.h>
#include <stdlib.h>

int SystemParametersInfo(int action, int param, char *value, int winini)
{
    char path[4096], c;
    const char *logname = getenv("STUB_LOG");
    FILE *f;
    size_t i;

    if (action != 20 || value == NULL) return 0;
    for (i = 0; value[i] && i < sizeof path - 1; i++)
        path[i] = value[i] == '\\' ? '/' : value[i];
    path[i] = '\0';
    f = fopen(path, "rb");
    if (f == NULL) return 0;
    i = fread(&c, 1, 1, f);
    fclose(f);
    if (i != 1) return 0;
    fprintf(stderr, "wallpaper %s\n", path);
    if (logname && *logname && (f = fopen(logname, "a")) != NULL) {
        fprintf(f, "wallpaper %s\n", path);
        fclose(f);
    }
    return 1;
}
