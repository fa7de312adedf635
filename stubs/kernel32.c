/* Stand-in for the one kernel32.dll entry point DWDmarine calls, for Mono on Linux: loaded with
   LD_PRELOAD, it tells whether this process is being traced (TracerPid in /proc/self/status). */
#include <stdio.h>

int CheckRemoteDebuggerPresent(void *process, int *present)
{
    char line[256];
    int tracer = 0;
    FILE *status = fopen("/proc/self/status", "r");
    (void)process;
    if (status == NULL)
        return 0;
    while (fgets(line, sizeof line, status) != NULL)
        if (sscanf(line, "TracerPid: %d", &tracer) == 1)
            break;
    fclose(status);
    *present = tracer != 0;
    return 1;
}
