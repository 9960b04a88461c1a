/* STAND-IN for kernel32.dll's GetDiskFreeSpaceExA: free and total bytes of the path's file
   system, from statvfs. A Windows path ("C:\dir") is read as this machine's "/dir". */
#include <string.h>
#include <sys/statvfs.h>

long GetDiskFreeSpaceExA(const char *path, long long *freeToCaller, long long *total, long long *totalFree)
{
    char unixPath[4096];
    struct statvfs fs;
    size_t i;

    if (strlen(path) >= 2 && path[1] == ':')
        path += 2;
    strncpy(unixPath, *path ? path : "/", sizeof unixPath - 1);
    unixPath[sizeof unixPath - 1] = 0;
    for (i = 0; unixPath[i]; i++)
        if (unixPath[i] == '\\')
            unixPath[i] = '/';
    if (statvfs(unixPath, &fs) != 0)
        return 0;
    *freeToCaller = (long long)fs.f_bavail * fs.f_frsize;
    *total = (long long)fs.f_blocks * fs.f_frsize;
    *totalFree = (long long)fs.f_bfree * fs.f_frsize;
    return 1;
}
