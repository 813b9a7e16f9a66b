/* Stands in for user32.dll and gdi32.dll. The windows of this process are Mono's Windows Forms
 * windows, so PostMessageW, GetActiveWindow/GetForegroundWindow, GetWindowRect and SetWindowPos
 * go to Mono's own message queue and controls. Answers without meaning here:
 *  - PostMessageW to HWND_BROADCAST reaches no other program (there are no Win32 windows): TRUE.
 *  - SendMessageW/A to a Mono control: 0, as for a message the control does not handle. For
 *    EM_FORMATRANGE (RTF measuring/printing, a renderer) the answer is that all text fitted.
 *    The folder dialog's own messages (BFFM_*) are kept for shell32.c.
 *  - PeekMessageW: no Win32 messages are waiting: FALSE.
 *  - gdi32 mapping modes on a Mono device context, which draws 1:1: the success values;
 *    StretchBlt copies nothing there: FALSE.
 * RegisterWindowMessageW, LoadStringW (the captions of user32's standard buttons) and
 * OemToCharW (code page 850) do the real work. */
#include "w32.h"
#include <stdlib.h>
#include <string.h>
#include <dlfcn.h>
#include "shell32.h"

#define HWND_BROADCAST ((intptr_t)0xFFFF)
#define EM_FORMATRANGE 0x439

EXPORT int RegisterWindowMessageW(const WCHAR *name)
{
    static char *names[0x3FFF];
    static int count;
    if (!name || !*name) { SET_LAST_ERROR(87); return 0; }
    char *n = w2u(name);
    for (int i = 0; i < count; i++)
        if (!u8_casecmp(names[i], n)) { free(n); return 0xC000 + i; }
    if (count == 0x3FFF) { free(n); return 0; }
    names[count] = n;
    return 0xC000 + count++;
}

static void *control(intptr_t hwnd)
{
    int failed;
    void *args[] = {&hwnd};
    return hwnd ? mono_call(mono_swf_method("Control", "FromHandle", 1), NULL, args, &failed) : NULL;
}

EXPORT BOOL PostMessageW(intptr_t hWnd, int Msg, intptr_t wParam, intptr_t lParam)
{
    if (hWnd == HWND_BROADCAST) return 1;
    int failed;
    void *args[] = {&hWnd, &Msg, &wParam, &lParam};
    void *r = mono_call(mono_swf_method("XplatUI", "PostMessage", 4), NULL, args, &failed);
    if (failed) { SET_LAST_ERROR(1400); return 0; }
    return *(uint8_t *)mono_unbox(r);
}

typedef struct { int left, top, right, bottom; } RECT;
typedef struct { int x, y, w, h; } RECTANGLE;
typedef struct { HANDLE hdc, hdcTarget; RECT rc, rcPage; int cpMin, cpMax; } FORMATRANGE;

static intptr_t send(intptr_t hWnd, int Msg, uintptr_t wParam, intptr_t lParam)
{
    if (hWnd == (intptr_t)BROWSE_HWND) return browse_message(Msg, wParam, lParam);
    if (Msg == EM_FORMATRANGE && lParam) {
        FORMATRANGE *fr = (FORMATRANGE *)lParam;
        return fr->cpMax >= 0 ? fr->cpMax + 1 : 0x3FFFFFFF;
    }
    return 0;
}
EXPORT intptr_t SendMessageW(intptr_t hWnd, int Msg, uintptr_t wParam, intptr_t lParam) { return send(hWnd, Msg, wParam, lParam); }
EXPORT intptr_t SendMessageA(intptr_t hWnd, int Msg, uintptr_t wParam, intptr_t lParam) { return send(hWnd, Msg, wParam, lParam); }
EXPORT BOOL PeekMessageW(void *lpMsg, void *hWnd, int min, int max, int remove) { return 0; }

EXPORT intptr_t GetActiveWindow(void)
{
    int failed;
    void *r = mono_call(mono_swf_method("XplatUI", "GetActive", 0), NULL, NULL, &failed);
    return failed ? 0 : *(intptr_t *)mono_unbox(r);
}
EXPORT intptr_t GetForegroundWindow(void) { return GetActiveWindow(); }

/* The window's rectangle in screen coordinates. */
EXPORT BOOL GetWindowRect(intptr_t hWnd, RECT *rc)
{
    int failed;
    void *c = control(hWnd), *parent, *r;
    if (!c || !rc) { SET_LAST_ERROR(1400); return 0; }
    r = mono_call(mono_swf_method("Control", "get_Bounds", 0), c, NULL, &failed);
    if (failed) return 0;
    RECTANGLE b = *(RECTANGLE *)mono_unbox(r);
    parent = mono_call(mono_swf_method("Control", "get_Parent", 0), c, NULL, &failed);
    if (parent) {
        void *args[] = {&b};
        r = mono_call(mono_swf_method("Control", "RectangleToScreen", 1), parent, args, &failed);
        if (!failed) b = *(RECTANGLE *)mono_unbox(r);
    }
    rc->left = b.x; rc->top = b.y; rc->right = b.x + b.w; rc->bottom = b.y + b.h;
    return 1;
}

#define SWP_NOSIZE 0x1
#define SWP_NOMOVE 0x2
EXPORT BOOL SetWindowPos(intptr_t hWnd, intptr_t after, int x, int y, int cx, int cy, unsigned flags)
{
    int failed = 0, pt[2];
    void *c = control(hWnd), *args[] = {pt};
    if (!c) { SET_LAST_ERROR(1400); return 0; }
    if (!(flags & SWP_NOSIZE)) { pt[0] = cx; pt[1] = cy; mono_call(mono_swf_method("Control", "set_Size", 1), c, args, &failed); }
    if (!failed && !(flags & SWP_NOMOVE)) { pt[0] = x; pt[1] = y; mono_call(mono_swf_method("Control", "set_Location", 1), c, args, &failed); }
    return !failed;
}

/* Mono's Bitmap.GetHicon hands out a libgdiplus image as the icon handle, and Icon.FromHandle
 * copies that image, so DestroyIcon releases it as user32 releases an HICON. */
EXPORT BOOL DestroyIcon(intptr_t hIcon)
{
    void *gdip = dlopen("libgdiplus.so.0", RTLD_LAZY | RTLD_NOLOAD);
    if (!gdip) gdip = dlopen("libgdiplus.so", RTLD_LAZY | RTLD_NOLOAD);
    int (*dispose)(void *) = gdip ? (int (*)(void *))dlsym(gdip, "GdipDisposeImage") : NULL;
    if (!hIcon || !dispose) { SET_LAST_ERROR(1402); return 0; }
    return dispose((void *)hIcon) == 0;
}

/* user32's string table 800-810: the captions of the standard message box buttons, in the
 * language of the environment (German or English). */
EXPORT int LoadStringW(HANDLE hInstance, unsigned uID, WCHAR *buf, int max)
{
    static const char *de[] = {"OK", "Abbrechen", "&Abbrechen", "&Wiederholen", "&Ignorieren", "&Ja", "&Nein", "&Schließen", "Hilfe", "&Wiederholen", "&Weiter"};
    static const char *en[] = {"OK", "Cancel", "&Abort", "&Retry", "&Ignore", "&Yes", "&No", "&Close", "Help", "&Try Again", "&Continue"};
    if (uID < 800 || uID > 810 || !buf || max <= 0) { SET_LAST_ERROR(1814); return 0; }
    const char *l = getenv("LC_ALL");
    if (!l || !*l) l = getenv("LC_MESSAGES");
    if (!l || !*l) l = getenv("LANG");
    WCHAR *w = u2w((l && !strncmp(l, "de", 2) ? de : en)[uID - 800]);
    int n = (int)wlen(w);
    if (n > max - 1) n = max - 1;
    memcpy(buf, w, (size_t)n * sizeof(WCHAR));
    buf[n] = 0;
    free(w);
    return n;
}

/* The source comes as the process's ANSI text (UTF-8 under Mono); each character stands for its
 * byte in code page 1252, as on Windows, and that byte is read as code page 850. */
EXPORT BOOL OemToCharW(const char *src, WCHAR *dst)
{
    static const uint16_t cp850[128] = {
        0xC7, 0xFC, 0xE9, 0xE2, 0xE4, 0xE0, 0xE5, 0xE7, 0xEA, 0xEB, 0xE8, 0xEF, 0xEE, 0xEC, 0xC4, 0xC5,
        0xC9, 0xE6, 0xC6, 0xF4, 0xF6, 0xF2, 0xFB, 0xF9, 0xFF, 0xD6, 0xDC, 0xF8, 0xA3, 0xD8, 0xD7, 0x192,
        0xE1, 0xED, 0xF3, 0xFA, 0xF1, 0xD1, 0xAA, 0xBA, 0xBF, 0xAE, 0xAC, 0xBD, 0xBC, 0xA1, 0xAB, 0xBB,
        0x2591, 0x2592, 0x2593, 0x2502, 0x2524, 0xC1, 0xC2, 0xC0, 0xA9, 0x2563, 0x2551, 0x2557, 0x255D, 0xA2, 0xA5, 0x2510,
        0x2514, 0x2534, 0x252C, 0x251C, 0x2500, 0x253C, 0xE3, 0xC3, 0x255A, 0x2554, 0x2569, 0x2566, 0x2560, 0x2550, 0x256C, 0xA4,
        0xF0, 0xD0, 0xCA, 0xCB, 0xC8, 0x131, 0xCD, 0xCE, 0xCF, 0x2518, 0x250C, 0x2588, 0x2584, 0xA6, 0xCC, 0x2580,
        0xD3, 0xDF, 0xD4, 0xD2, 0xF5, 0xD5, 0xB5, 0xFE, 0xDE, 0xDA, 0xDB, 0xD9, 0xFD, 0xDD, 0xAF, 0xB4,
        0xAD, 0xB1, 0x2017, 0xBE, 0xB6, 0xA7, 0xF7, 0xB8, 0xB0, 0xA8, 0xB7, 0xB9, 0xB3, 0xB2, 0x25A0, 0xA0};
    if (!src || !dst) { SET_LAST_ERROR(87); return 0; }
    const unsigned char *p = (const unsigned char *)src;
    while (*p) {
        unsigned char b = uni_to_cp1252(utf8_next(&p));
        *dst++ = b < 0x80 ? b : cp850[b - 0x80];
    }
    *dst = 0;
    return 1;
}

EXPORT int SetMapMode(HANDLE hdc, int mode) { return hdc ? 1 : 0; }
EXPORT BOOL SetWindowExtEx(HANDLE hdc, int x, int y, void *old) { if (old) memset(old, 0, 8); return hdc != NULL; }
EXPORT BOOL SetViewportExtEx(HANDLE hdc, int x, int y, void *old) { if (old) memset(old, 0, 8); return hdc != NULL; }
EXPORT int SetBkMode(HANDLE hdc, int mode) { return hdc ? 2 : 0; }
EXPORT BOOL StretchBlt(HANDLE d, int x, int y, int w, int h, HANDLE s, int sx, int sy, int sw, int sh, DWORD rop) { return 0; }
