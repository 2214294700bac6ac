/*
 * Stand-in for user32.dll: the functions that TopMostKing's Win32 class declares from it.
 * Built by gcc into libuser32.so beside TopMostKing.exe. Plain behaviour: device contexts are
 * small non-zero numbers and every call succeeds; nothing is drawn.
 */
#include <stdint.h>

typedef struct { int32_t x, y; } POINT;
typedef struct { int32_t cx, cy; } SIZE;
typedef struct { uint8_t op, flags, alpha, format; } BLENDFUNCTION;

static intptr_t next_dc = 0x100;

intptr_t GetDC(intptr_t hwnd) { (void)hwnd; return ++next_dc; }

int ReleaseDC(intptr_t hwnd, intptr_t hdc) { (void)hwnd; return hdc != 0; }

int UpdateLayeredWindow(intptr_t hwnd, intptr_t hdcDst, POINT *pptDst, SIZE *psize, intptr_t hdcSrc,
                        POINT *pptSrc, int crKey, BLENDFUNCTION *pblend, int flags)
{
    (void)hdcDst; (void)pptDst; (void)hdcSrc; (void)pptSrc; (void)crKey; (void)pblend; (void)flags;
    return hwnd != 0 && psize != 0;
}
