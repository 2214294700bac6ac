/*
 * Stand-in for user32.dll: the functions that TopMostKing's Win32 class declares from it.
 * Built by gcc into libuser32.so beside TopMostKing.exe. Plain behaviour: device contexts and hooks
 * are small non-zero numbers and every call succeeds; nothing is drawn. The screen holds one window,
 * with no style bits but the top-most one that SetWindowPos sets or clears. No mouse drives the
 * hooks: a hook keeps its callback until it is removed. keybd_event keeps each key's state, which
 * GetAsyncKeyState reads: 0x8000 while it is down, bit 0 when it was pressed since the last read.
 */
#include <stdint.h>

typedef struct { int32_t x, y; } POINT;
typedef struct { int32_t cx, cy; } SIZE;
typedef struct { uint8_t op, flags, alpha, format; } BLENDFUNCTION;

#define MAX_HOOKS 64
#define SCREEN_WINDOW 0x10
#define GWL_EXSTYLE (-20)
#define WS_EX_TOPMOST 0x8
#define HWND_TOPMOST (-1)
#define HWND_NOTOPMOST (-2)
#define KEYEVENTF_KEYUP 0x2

typedef intptr_t (*HOOKPROC)(int code, intptr_t wparam, intptr_t lparam);

static intptr_t next_dc = 0x100;
static HOOKPROC hooks[MAX_HOOKS];
static int next_hook;
static int32_t screen_ex_style;
static uint8_t key_down[256], key_pressed[256];

intptr_t SetWindowsHookEx(int id, HOOKPROC proc, intptr_t module, uint32_t thread)
{
    (void)id; (void)module; (void)thread;
    next_hook = next_hook % (MAX_HOOKS - 1) + 1;
    hooks[next_hook] = proc;
    return next_hook;
}

int UnhookWindowsHookEx(intptr_t hook)
{
    if (hook <= 0 || hook >= MAX_HOOKS || hooks[hook] == 0) return 0;
    hooks[hook] = 0;
    return 1;
}

intptr_t CallNextHookEx(intptr_t hook, int code, intptr_t wparam, intptr_t lparam)
{
    (void)hook; (void)code; (void)wparam; (void)lparam;
    return 0;
}

intptr_t WindowFromPoint(POINT pt) { (void)pt; return SCREEN_WINDOW; }

intptr_t GetAncestor(intptr_t hwnd, uint32_t flags) { (void)flags; return hwnd; }

int32_t GetWindowLong(intptr_t hwnd, int index)
{
    return hwnd == SCREEN_WINDOW && index == GWL_EXSTYLE ? screen_ex_style : 0;
}

int SetWindowPos(intptr_t hwnd, intptr_t after, int x, int y, int cx, int cy, uint32_t flags)
{
    (void)x; (void)y; (void)cx; (void)cy; (void)flags;
    if (hwnd != SCREEN_WINDOW) return 0;
    if (after == HWND_TOPMOST) screen_ex_style |= WS_EX_TOPMOST;
    else if (after == HWND_NOTOPMOST) screen_ex_style &= ~WS_EX_TOPMOST;
    return 1;
}

int16_t GetAsyncKeyState(int key)
{
    key &= 0xff;
    int16_t state = (int16_t)((key_down[key] ? 0x8000 : 0) | key_pressed[key]);
    key_pressed[key] = 0;
    return state;
}

void keybd_event(uint8_t key, uint8_t scan, uint32_t flags, uintptr_t extra)
{
    (void)scan; (void)extra;
    if (flags & KEYEVENTF_KEYUP) key_down[key] = 0;
    else key_down[key] = key_pressed[key] = 1;
}

intptr_t GetDC(intptr_t hwnd) { (void)hwnd; return ++next_dc; }

int ReleaseDC(intptr_t hwnd, intptr_t hdc) { (void)hwnd; return hdc != 0; }

int UpdateLayeredWindow(intptr_t hwnd, intptr_t hdcDst, POINT *pptDst, SIZE *psize, intptr_t hdcSrc,
                        POINT *pptSrc, int crKey, BLENDFUNCTION *pblend, int flags)
{
    (void)hdcDst; (void)pptDst; (void)hdcSrc; (void)pptSrc; (void)crKey; (void)pblend; (void)flags;
    return hwnd != 0 && psize != 0;
}
