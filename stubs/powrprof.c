/* Stand-in for Windows' powrprof.dll: SetSuspendState. The machine is not put to sleep: the call
   is recorded (record.h) and answered as one Windows accepted. */
#include "record.h"

int SetSuspendState(int hibernate, int forceCritical, int disableWakeEvent)
{
    record("SetSuspendState %s force=%d disablewake=%d",
           hibernate ? "hibernate" : "sleep", forceCritical != 0, disableWakeEvent != 0);
    return 1;
}
