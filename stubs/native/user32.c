/* Stand-in for user32.dll's ExitWindowsEx on this machine (Mono's dllmap points user32.dll here).
 * It never shuts down, restarts or logs off: it records each request, one line on standard error
 * and, when FB_EXITWINDOWS_LOG names a file, one line appended to that file. */
#include <stdio.h>
#include <stdlib.h>

int ExitWindowsEx(unsigned int uFlags, unsigned int dwReason)
{
    const char *log = getenv("FB_EXITWINDOWS_LOG");
    fprintf(stderr, "ExitWindowsEx flags=%u reason=%u\n", uFlags, dwReason);
    if (log != NULL && *log != '\0') {
        FILE *f = fopen(log, "a");
        if (f == NULL)
            return 0;
        fprintf(f, "ExitWindowsEx flags=%u reason=%u\n", uFlags, dwReason);
        fclose(f);
    }
    return 1;
}
