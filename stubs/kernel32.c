/* Stand-in for Windows' kernel32.dll: the two functions Ping calls (GetSystemDirectoryA, Sleep).
   The "system directory" it gives is this library's own folder, where the stand-ins for
   Windows' programs (shutdown.exe) stand. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <limits.h>
#include <stdlib.h>
#include <string.h>
#include <unistd.h>

/* Writes the folder and one NUL into buffer, leaves the rest of it as it was, and returns the
   length; a buffer that is too small gets nothing and the size it needs. Both numbers are
   32-bit, as in Windows (UINT). */
unsigned int GetSystemDirectoryA(char *buffer, unsigned int size)
{
    Dl_info info;
    char path[PATH_MAX];
    if (!dladdr((void *)GetSystemDirectoryA, &info) || !realpath(info.dli_fname, path))
        return 0;
    unsigned int length = (unsigned int)(strrchr(path, '/') - path);
    if (length + 1 > size)
        return length + 1;
    memcpy(buffer, path, length);
    buffer[length] = '\0';
    return length;
}

void Sleep(unsigned int milliseconds)
{
    usleep((useconds_t)milliseconds * 1000);
}
