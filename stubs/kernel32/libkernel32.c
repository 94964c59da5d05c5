/* Stand-in for kernel32's GetLongPathNameA, which MEvolPro.GetLongName declares. Mono loads it
   as libkernel32.so from the program's folder; nothing else of kernel32 is here. On a host with
   no 8.3 short names the long name is the path itself: it is copied into the caller's buffer and
   its length returned. A path that names no file, or a buffer too small for it, returns 0. */
#include <string.h>
#include <sys/stat.h>

int GetLongPathNameA(const char *lpszShortPath, char *lpszLongPath, int cchBuffer)
{
    struct stat st;
    size_t len;

    if (lpszShortPath == NULL || stat(lpszShortPath, &st) != 0)
        return 0;
    len = strlen(lpszShortPath);
    if (lpszLongPath == NULL || cchBuffer < 0 || len + 1 > (size_t)cchBuffer)
        return 0;
    memmove(lpszLongPath, lpszShortPath, len + 1);
    return (int)len;
}
