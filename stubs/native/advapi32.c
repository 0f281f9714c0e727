/* Stand-in for the parts of Windows' advapi32.dll that ShutdownHelper declares, for Mono on Linux
 * (loaded as libadvapi32.so from the exe's folder): the privilege calls succeed. */
#include <stdint.h>

int OpenProcessToken(intptr_t process, int access, intptr_t *token)
{
    (void)process;
    (void)access;
    *token = 1;
    return 1;
}

int LookupPrivilegeValue(const void *system, const void *name, int64_t *luid)
{
    (void)system;
    (void)name;
    *luid = 19; /* the locally unique id Windows gives the shutdown privilege */
    return 1;
}

int AdjustTokenPrivileges(intptr_t token, int disable_all, void *new_state, int length,
                          void *previous, void *return_length)
{
    (void)token;
    (void)disable_all;
    (void)new_state;
    (void)length;
    (void)previous;
    (void)return_length;
    return 1;
}
