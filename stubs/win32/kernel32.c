/*
 * Stand-in for kernel32.dll: the function that TopMostKing's Win32 class declares from it.
 * Built by gcc into libkernel32.so beside TopMostKing.exe. Plain behaviour: every module handle
 * is one small non-zero number.
 */
#include <stdint.h>

intptr_t GetModuleHandle(const char *name) { (void)name; return 0x400; }
