/* Stand-in for the Windows shell's shlwapi.dll, built as libshlwapi.so.
   StrCmpLogicalW compares two names as Windows lists them: letters without
   regard to case, runs of digits by their value ("a2" < "a10" < "B3").
   Mono hands the program's strings over as NUL-terminated UTF-8. */
#include <ctype.h>
#include <string.h>

int StrCmpLogicalW(const char *a, const char *b)
{
    while (*a && *b) {
        if (isdigit((unsigned char)*a) && isdigit((unsigned char)*b)) {
            size_t la, lb;
            int c;
            while (*a == '0') a++;
            while (*b == '0') b++;
            for (la = 0; isdigit((unsigned char)a[la]); la++);
            for (lb = 0; isdigit((unsigned char)b[lb]); lb++);
            if (la != lb) return la < lb ? -1 : 1;
            c = strncmp(a, b, la);
            if (c) return c < 0 ? -1 : 1;
            a += la;
            b += lb;
        } else {
            int ca = tolower((unsigned char)*a), cb = tolower((unsigned char)*b);
            if (ca != cb) return ca < cb ? -1 : 1;
            a++;
            b++;
        }
    }
    return *a ? 1 : *b ? -1 : 0;
}
