/* Stand-in for kernel32.dll's DefineDosDevice on this machine (Mono's dllmap points kernel32.dll
 * here). A drive name such as "X:" is made to resolve to the mapped folder, relative to the
 * current folder, by two symbolic links: "X:" (for "X:/..." paths) and "X:\" (for the literal
 * "X:\" that drive & "\" gives). DDD_REMOVE_DEFINITION removes both again. */
#include <stdio.h>
#include <string.h>
#include <unistd.h>
#include <sys/stat.h>

#define DDD_REMOVE_DEFINITION 2

static int remove_link(const char *name)
{
    struct stat st;
    if (lstat(name, &st) == 0 && S_ISLNK(st.st_mode))
        return unlink(name);
    return 0;
}

int DefineDosDevice(unsigned int dwFlags, const char *lpDeviceName, const char *lpTargetPath)
{
    char withSlash[4096];

    if (lpDeviceName == NULL || strlen(lpDeviceName) + 2 > sizeof(withSlash))
        return 0;
    snprintf(withSlash, sizeof(withSlash), "%s\\", lpDeviceName);

    if (dwFlags & DDD_REMOVE_DEFINITION)
        return remove_link(lpDeviceName) == 0 && remove_link(withSlash) == 0;

    if (lpTargetPath == NULL)
        return 0;
    remove_link(lpDeviceName);
    remove_link(withSlash);
    return symlink(lpTargetPath, lpDeviceName) == 0 && symlink(lpTargetPath, withSlash) == 0;
}

int DefineDosDeviceA(unsigned int dwFlags, const char *lpDeviceName, const char *lpTargetPath)
{
    return DefineDosDevice(dwFlags, lpDeviceName, lpTargetPath);
}
