/* Stand-in for coredll (Windows CE's system library), only the function JalleDex calls.
   ExtractIconEx: the desktop build has no icon to extract, so none is extracted and no handle is
   handed back; the result is 0. */
#include <stdint.h>

intptr_t ExtractIconEx(const char *file, int index, int large, intptr_t *small, int count)
{
    *small = 0;
    return 0;
}
