/* Shared by the stand-ins for Windows' advapi32 and powrprof: appends one line for each call to
   the file named by PING_STUB_LOG (default /tmp/ping-stubs.log), where a run or a test reads it. */
#include <stdarg.h>
#include <stdio.h>
#include <stdlib.h>

static void record(const char *format, ...)
{
    const char *name = getenv("PING_STUB_LOG");
    FILE *log = fopen(name && *name ? name : "/tmp/ping-stubs.log", "a");
    if (!log)
        return;
    va_list args;
    va_start(args, format);
    vfprintf(log, format, args);
    va_end(args);
    fputc('\n', log);
    fclose(log);
}
