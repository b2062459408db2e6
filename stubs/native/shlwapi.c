/*
 * Stand-in for the Windows shlwapi.dll call Folders declares: PathIsDirectoryA, answered from
 * this machine's file system. Built by gcc into libshlwapi.so beside the assemblies that call it.
 */
#include <stdint.h>
#include <sys/stat.h>

#define FILE_ATTRIBUTE_DIRECTORY 0x10

int32_t PathIsDirectoryA(const char *pszPath)
{
    struct stat st;
    return pszPath && stat(pszPath, &st) == 0 && S_ISDIR(st.st_mode) ? FILE_ATTRIBUTE_DIRECTORY : 0;
}
