/* Stand-in for the Windows DLL user32, built as libuser32.so next to cleanXls.exe, where Mono
 * finds it for "user32". It exports the two entry points that basDispatchMessage declares.
 * There is no Windows message queue under Mono: PeekMessage finds no message and returns 0,
 * and DispatchMessage has nothing to dispatch and returns 0. */
#include <stdint.h>

int PeekMessageA(void *lpMsg, intptr_t hWnd, unsigned int wMsgFilterMin, unsigned int wMsgFilterMax, unsigned int wRemoveMsg)
{
    return 0;
}

intptr_t DispatchMessageA(const void *lpMsg)
{
    return 0;
}
