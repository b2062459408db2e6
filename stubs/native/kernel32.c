/*
 * Stand-in for the Windows kernel32.dll call MCI declares: GetShortPathName. There are no short
 * (8.3) names on this machine, so an existing path comes back as it is; a missing one fails with
 * 0, as on Windows. Built by gcc into libkernel32.so beside the assemblies that call it.
 */
#include <stdint.h>
#include <stdio.h>
#include <string.h>
#include <unistd.h>

int32_t GetShortPathName(const char *lpszLongPath, char *lpszShortPath, int32_t cchBuffer)
{
    int32_t length;
    if (!lpszLongPath || access(lpszLongPath, F_OK) != 0)
        return 0;
    length = (int32_t)strlen(lpszLongPath);
    if (length >= cchBuffer)
        return length + 1;
    memcpy(lpszShortPath, lpszLongPath, length + 1);
    return length;
}
