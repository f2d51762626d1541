/*
 * Stand-in for the few Windows Ole32 and Kernel32 functions that the command-line compiler
 * imports, for running it where Windows is not. Built into libOle32.so and libKernel32.so, the
 * names Mono probes beside the program. There is no COM and no console control here:
 * registering a message filter or a console handler succeeds and does nothing, and there is no
 * running object table to connect to.
 */
#include <stdint.h>
#include <stddef.h>

#define S_OK 0
#define E_NOTIMPL ((int32_t)0x80004001)

/* Ole32: registers or revokes the message filter; hands back no previous filter. */
int32_t CoRegisterMessageFilter(void *newFilter, void **oldFilter)
{
    (void)newFilter;
    if (oldFilter != NULL)
        *oldFilter = NULL;
    return S_OK;
}

/* Ole32: no running object table exists here. */
int32_t GetRunningObjectTable(uint32_t reserved, void **rot)
{
    (void)reserved;
    if (rot != NULL)
        *rot = NULL;
    return E_NOTIMPL;
}

/* Ole32: no bind contexts exist here. */
int32_t CreateBindCtx(uint32_t reserved, void **ctx)
{
    (void)reserved;
    if (ctx != NULL)
        *ctx = NULL;
    return E_NOTIMPL;
}

/* Kernel32: accepts the console control handler; no close notification is ever sent here. */
int32_t SetConsoleCtrlHandler(void *handler, int32_t add)
{
    (void)handler;
    (void)add;
    return 1;
}
