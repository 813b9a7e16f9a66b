/* Stands in for the Windows headers (windows.h, wincrypt.h, wininet.h, shlobj.h) for the
 * replacement of the Windows DLLs in libWin32Native.so: the types, the shared helpers for
 * UTF-16 strings, Windows paths and code pages, and the bridge into Mono's own Windows Forms. */
#ifndef W32_H
#define W32_H
#include <stdint.h>
#include <stddef.h>
#include <errno.h>

typedef int BOOL;
typedef uint16_t WCHAR;
typedef uint32_t DWORD;
typedef void *HANDLE;
#define INVALID_HANDLE_VALUE ((HANDLE)(intptr_t)-1)
#define EXPORT __attribute__((visibility("default")))
/* Mono reads errno for SetLastError:=True, so the Win32 error code goes there. */
#define SET_LAST_ERROR(e) (errno = (e))

typedef struct { DWORD lo, hi; } FILETIME;
typedef struct { uint16_t wYear, wMonth, wDayOfWeek, wDay, wHour, wMinute, wSecond, wMilliseconds; } SYSTEMTIME;

/* UTF-16 <-> UTF-8; the results are malloc'd. */
char *w2u(const WCHAR *w);
WCHAR *u2w(const char *s);
size_t wlen(const WCHAR *w);
/* Next code point of a UTF-8 string, NUL-safe; *s is advanced. */
uint32_t utf8_next(const unsigned char **s);
/* Windows-1252 <-> Unicode for one character ('?' where 1252 has none). */
uint32_t cp1252_to_uni(unsigned char b);
unsigned char uni_to_cp1252(uint32_t c);
/* Case folding for ASCII and Latin-1, as Windows compares names and keys. */
uint32_t fold(uint32_t c);
int u8_casecmp(const char *a, const char *b);
/* A Windows path (backslashes, drive letter, any case) as the path of an existing file here,
 * found part by part without regard to case, as MONO_IOMAP does. malloc'd. */
char *unix_path(const char *winpath);

/* Mono's System.Windows.Forms, reached inside the running process; 0 outside Mono. */
void *mono_swf_method(const char *cls, const char *name, int nargs);
void *mono_call(void *method, void *obj, void **args, int *failed);
void *mono_unbox(void *boxed);
void *mono_swf_new(const char *cls);
void *mono_str(const char *utf8);
char *mono_utf8(void *monostring);
#endif
