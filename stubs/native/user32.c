/* Stand-in for ExitWindowsEx of Windows' user32.dll, for Mono on Linux (loaded as libuser32.so
 * from the exe's folder): it never powers this machine off; it prints the request it was given to
 * standard error and reports success. */
#include <stdio.h>

int ExitWindowsEx(unsigned int flags, unsigned int reserved)
{
    static const char *names[] = {"SHUTDOWN", "REBOOT", "FORCE", "POWEROFF", "FORCEIFHUNG", "", "QUICKRESOLVE"};
    int bit, first = 1;
    (void)reserved;
    fprintf(stderr, "ExitWindowsEx flags=0x%X (", flags);
    if (flags == 0)
        fprintf(stderr, "LOGOFF");
    for (bit = 0; bit < 7; bit++)
        if (flags & (1u << bit)) {
            fprintf(stderr, "%s%s", first ? "" : "|", names[bit]);
            first = 0;
        }
    fprintf(stderr, "): not carried out by the stand-in\n");
    return 1;
}
