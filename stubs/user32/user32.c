/* Stand-in for the two user32.dll entries that modAbilitaPulsanteChiudi.vb declares; user32 is part of
   Windows. Built as libuser32.so beside SoltaTro.exe, where Mono looks for "user32.dll". Both change
   nothing and return 0, the previous class long of a class that had none. */
#include <stdint.h>

uint32_t SetClassLong(void *hWnd, int32_t nIndex, uint32_t dwNewLong)
{
    return 0;
}

intptr_t SetClassLongPtr(void *hWnd, int32_t nIndex, intptr_t dwNewLong)
{
    return 0;
}
