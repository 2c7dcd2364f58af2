/* Stand-in for Windows' advapi32.dll: InitiateSystemShutdown. A server that commands other
   machines is not rebuilt: the call is recorded (record.h) and answered as one Windows
   accepted. */
#include "record.h"

int InitiateSystemShutdownA(const char *machine, const char *message, unsigned int timeout, int force, int reboot)
{
    record("InitiateSystemShutdown %s \"%s\" timeout=%u force=%d reboot=%d",
           machine ? machine : "", message ? message : "", timeout, force != 0, reboot != 0);
    return 1;
}

int InitiateSystemShutdown(const char *machine, const char *message, unsigned int timeout, int force, int reboot)
{
    return InitiateSystemShutdownA(machine, message, timeout, force, reboot);
}
