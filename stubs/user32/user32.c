/* Stand-in for the Windows user32.dll functions the add-ins declare (there is no user32 here):
   Mono finds this libuser32.so beside the program's assemblies. A message box is written to
   standard error and answered OK. */
#include <stdio.h>
#include <stdint.h>

static int s_desktop;

void *GetDesktopWindow(void) { return &s_desktop; }

void *SetFocus(void *hwnd) { return hwnd; }

static void put_utf16(const uint16_t *text)
{
    for (; text && *text; text++)
        fputc(*text < 128 ? *text : '?', stderr);
}

int MessageBoxW(void *hwnd, const uint16_t *text, const uint16_t *title, unsigned type)
{
    put_utf16(title);
    fputs(": ", stderr);
    put_utf16(text);
    fputc('\n', stderr);
    return 1;
}

int MessageBox(void *hwnd, const uint16_t *text, const uint16_t *title, unsigned type)
{
    return MessageBoxW(hwnd, text, title, type);
}
