/*
 * Stand-in for user32.dll: the functions that TopMostKing's Win32 class declares from it.
 * Built by gcc into libuser32.so beside TopMostKing.exe. Plain behaviour: device contexts and hooks
 * are small non-zero numbers and every call succeeds; nothing is drawn. The screen holds one window,
 * with no style bits but the top-most one that SetWindowPos sets or clears. No mouse drives the
 * hooks: a hook keeps its callback until it is removed. keybd_event keeps each key's state, which
 * GetAsyncKeyState reads: 0x8000 while it is down, bit 0 when it was pressed since the last read.
 * Cursors are small numbers too: LoadImage gives one for a cursor file that opens and starts with a
 * cursor header, CreateCursor one for the masks it is given. What the last SetSystemCursor put in
 * place is kept in three exported variables (the tests read them with dlsym): cursor_id, the system
 * cursor it replaced; cursor_size, the width the new cursor was loaded or made at; cursor_blank, 1
 * when it came from CreateCursor. SystemParametersInfo(SPI_SETCURSORS) restores the system cursors
 * and sets all three back to 0.
 */
#include <stdint.h>
#include <stdio.h>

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
#define MAX_CURSORS 64
#define CURSOR_BASE 0x300
#define IMAGE_CURSOR 2
#define LR_LOADFROMFILE 0x10
#define SPI_SETCURSORS 0x57

typedef intptr_t (*HOOKPROC)(int code, intptr_t wparam, intptr_t lparam);

static intptr_t next_dc = 0x100;
static HOOKPROC hooks[MAX_HOOKS];
static int next_hook;
static int32_t screen_ex_style;
static uint8_t key_down[256], key_pressed[256];
static int32_t cursor_sizes[MAX_CURSORS];
static uint8_t cursor_blanks[MAX_CURSORS];
static int next_cursor;

uint32_t cursor_id;
int32_t cursor_size;
int32_t cursor_blank;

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

static intptr_t new_cursor(int32_t size, uint8_t blank)
{
    next_cursor = next_cursor % (MAX_CURSORS - 1) + 1;
    cursor_sizes[next_cursor] = size;
    cursor_blanks[next_cursor] = blank;
    return CURSOR_BASE + next_cursor;
}

intptr_t LoadImage(intptr_t inst, const char *name, uint32_t type, int cx, int cy, uint32_t flags)
{
    (void)inst; (void)cy;
    uint16_t header[2] = { 1, 0 };
    FILE *f = type == IMAGE_CURSOR && (flags & LR_LOADFROMFILE) ? fopen(name, "rb") : NULL;
    if (f == NULL) return 0;
    size_t read = fread(header, sizeof header, 1, f);
    fclose(f);
    if (read != 1 || header[0] != 0 || header[1] != IMAGE_CURSOR) return 0;
    return new_cursor(cx != 0 ? cx : 32, 0);   /* 32: the default size */
}

intptr_t CreateCursor(intptr_t inst, int x, int y, int width, int height, const uint8_t *and_mask,
                      const uint8_t *xor_mask)
{
    (void)inst; (void)x; (void)y; (void)height;
    return and_mask != NULL && xor_mask != NULL ? new_cursor(width, 1) : 0;
}

int SetSystemCursor(intptr_t cursor, uint32_t id)
{
    intptr_t n = cursor - CURSOR_BASE;
    if (n <= 0 || n >= MAX_CURSORS || cursor_sizes[n] == 0) return 0;
    cursor_id = id;
    cursor_size = cursor_sizes[n];
    cursor_blank = cursor_blanks[n];
    cursor_sizes[n] = 0;   /* the system owns it now */
    return 1;
}

int SystemParametersInfo(uint32_t action, uint32_t param, void *pv, uint32_t ini)
{
    (void)param; (void)pv; (void)ini;
    if (action == SPI_SETCURSORS) cursor_id = cursor_size = cursor_blank = 0;
    return 1;
}
