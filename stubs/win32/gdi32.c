/*
 * Stand-in for gdi32.dll: the functions that TopMostKing's Win32 class declares from it.
 * Built by gcc into libgdi32.so beside TopMostKing.exe; TopMostKing.exe.config maps gdi32.dll to
 * it (Mono's own config maps gdi32 to libgdiplus). Plain behaviour: memory device contexts are
 * small non-zero numbers, each keeps the object last selected into it, and every call succeeds.
 */
#include <stdint.h>

#define MAX_DC 64

static intptr_t selected[MAX_DC];
static int next_dc;

intptr_t CreateCompatibleDC(intptr_t hdc) { (void)hdc; next_dc = next_dc % (MAX_DC - 1) + 1; selected[next_dc] = 0; return next_dc; }

int DeleteDC(intptr_t hdc) { return hdc > 0 && hdc < MAX_DC; }

intptr_t SelectObject(intptr_t hdc, intptr_t obj)
{
    if (hdc <= 0 || hdc >= MAX_DC) return 0;
    intptr_t old = selected[hdc];
    selected[hdc] = obj;
    return old;
}

int DeleteObject(intptr_t obj) { return obj != 0; }
