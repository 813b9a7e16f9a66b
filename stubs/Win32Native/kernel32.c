/* Stands in for kernel32.dll: FindFirstFileW/FindNextFileW/FindClose (file listing with Windows
 * wildcards, names compared without regard to case), GetPrivateProfileStringW (ini files),
 * GetLocaleInfoA (LOCALE_IDATE), MulDiv and GetModuleHandleW.
 * FindFirstFileU8/FindNextFileU8 serve WSRegister (mapped there by dllentry), whose
 * WIN32_FIND_DATA is marked CharSet.Auto and so is marshalled by Mono with 1-byte (UTF-8) names. */
#define _GNU_SOURCE
#include "w32.h"
#include <stdlib.h>
#include <string.h>
#include <stdio.h>
#include <dirent.h>
#include <sys/stat.h>
#include <unistd.h>

#define FILE_ATTRIBUTE_READONLY 0x1
#define FILE_ATTRIBUTE_HIDDEN 0x2
#define FILE_ATTRIBUTE_DIRECTORY 0x10
#define FILE_ATTRIBUTE_ARCHIVE 0x20
#define ERROR_FILE_NOT_FOUND 2
#define ERROR_NO_MORE_FILES 18

typedef struct {
    DWORD dwFileAttributes;
    FILETIME ftCreationTime, ftLastAccessTime, ftLastWriteTime;
    DWORD nFileSizeHigh, nFileSizeLow, dwReserved0, dwReserved1;
} FIND_HEAD;
typedef struct { FIND_HEAD h; WCHAR cFileName[260]; WCHAR cAlternateFileName[14]; } WIN32_FIND_DATAW;
typedef struct { FIND_HEAD h; char cFileName[260]; char cAlternateFileName[14]; } WIN32_FIND_DATA_U8;

typedef struct { DIR *d; char *dir; uint32_t *pat; } FINDHANDLE;

static uint32_t *folded(const char *s, int dot)
{
    uint32_t *r = malloc((strlen(s) + 2) * sizeof(uint32_t)), *o = r;
    const unsigned char *p = (const unsigned char *)s;
    while (*p) *o++ = fold(utf8_next(&p));
    if (dot) *o++ = '.';
    *o = 0;
    return r;
}

static int glob(const uint32_t *n, const uint32_t *p)
{
    const uint32_t *star = NULL, *back = NULL;
    while (*n) {
        if (*p == '*') { star = ++p; back = n; }
        else if (*p == '?' || *p == *n) { p++; n++; }
        else if (star) { p = star; n = ++back; }
        else return 0;
    }
    while (*p == '*') p++;
    return !*p;
}

/* Windows also lets a name without extension match "*.*", "name.*" and "*." */
static int name_matches(const char *name, const uint32_t *pat)
{
    uint32_t *n = folded(name, 0);
    int ok = glob(n, pat);
    free(n);
    if (!ok && !strchr(name, '.')) { n = folded(name, 1); ok = glob(n, pat); free(n); }
    return ok;
}

static FILETIME ft(struct timespec t)
{
    uint64_t v = ((uint64_t)t.tv_sec + 11644473600ULL) * 10000000ULL + (uint64_t)t.tv_nsec / 100;
    FILETIME f = {(DWORD)v, (DWORD)(v >> 32)};
    return f;
}

/* Reads on to the next matching entry and fills the common part; the name goes to *name. */
static int next_entry(FINDHANDLE *fh, FIND_HEAD *h, const char **name)
{
    struct dirent *e;
    while ((e = readdir(fh->d))) {
        if (!name_matches(e->d_name, fh->pat)) continue;
        char *full = malloc(strlen(fh->dir) + strlen(e->d_name) + 2);
        sprintf(full, "%s/%s", fh->dir, e->d_name);
        struct stat st;
        int ok = stat(full, &st) == 0 || lstat(full, &st) == 0;
        free(full);
        if (!ok) continue;
        memset(h, 0, sizeof *h);
        h->dwFileAttributes = S_ISDIR(st.st_mode) ? FILE_ATTRIBUTE_DIRECTORY : FILE_ATTRIBUTE_ARCHIVE;
        if (e->d_name[0] == '.' && strcmp(e->d_name, ".") && strcmp(e->d_name, "..")) h->dwFileAttributes |= FILE_ATTRIBUTE_HIDDEN;
        if (!(st.st_mode & S_IWUSR)) h->dwFileAttributes |= FILE_ATTRIBUTE_READONLY;
        h->ftCreationTime = ft(st.st_ctim);
        h->ftLastAccessTime = ft(st.st_atim);
        h->ftLastWriteTime = ft(st.st_mtim);
        if (!S_ISDIR(st.st_mode)) { h->nFileSizeHigh = (DWORD)((uint64_t)st.st_size >> 32); h->nFileSizeLow = (DWORD)st.st_size; }
        *name = e->d_name;
        return 1;
    }
    return 0;
}

static FINDHANDLE *find_open(const char *pattern)
{
    char *p = strdup(pattern);
    for (char *c = p; *c; c++) if (*c == '\\') *c = '/';
    char *slash = strrchr(p, '/'), *pat = slash ? slash + 1 : p;
    FINDHANDLE *fh = NULL;
    if (*pat) {
        char *dir;
        if (slash == p) dir = strdup("/");
        else if (slash) { *slash = 0; dir = unix_path(p); }
        else if (strlen(p) >= 2 && p[1] == ':') { pat = p + 2; dir = strdup("."); }
        else dir = strdup(".");
        DIR *d = opendir(dir);
        if (d) { fh = malloc(sizeof *fh); fh->d = d; fh->dir = dir; fh->pat = folded(pat, 0); }
        else free(dir);
    }
    free(p);
    return fh;
}

static void find_free(FINDHANDLE *fh) { closedir(fh->d); free(fh->dir); free(fh->pat); free(fh); }

static BOOL fill_w(FINDHANDLE *fh, WIN32_FIND_DATAW *fd)
{
    const char *name;
    if (!next_entry(fh, &fd->h, &name)) return 0;
    WCHAR *w = u2w(name);
    size_t n = wlen(w);
    if (n > 259) n = 259;
    memset(fd->cFileName, 0, sizeof fd->cFileName + sizeof fd->cAlternateFileName);
    memcpy(fd->cFileName, w, n * sizeof(WCHAR));
    free(w);
    return 1;
}

static BOOL fill_u8(FINDHANDLE *fh, WIN32_FIND_DATA_U8 *fd)
{
    const char *name;
    if (!next_entry(fh, &fd->h, &name)) return 0;
    memset(fd->cFileName, 0, sizeof fd->cFileName + sizeof fd->cAlternateFileName);
    strncpy(fd->cFileName, name, 259);
    return 1;
}

static HANDLE find_first(const WCHAR *lpFileName, void *fd, BOOL (*fill)(FINDHANDLE *, void *))
{
    char *pattern = w2u(lpFileName);
    FINDHANDLE *fh = find_open(pattern);
    free(pattern);
    if (fh && fill(fh, fd)) return fh;
    if (fh) find_free(fh);
    SET_LAST_ERROR(ERROR_FILE_NOT_FOUND);
    return INVALID_HANDLE_VALUE;
}

static BOOL find_next(HANDLE h, void *fd, BOOL (*fill)(FINDHANDLE *, void *))
{
    if (!h || h == INVALID_HANDLE_VALUE) { SET_LAST_ERROR(6); return 0; }
    if (fill((FINDHANDLE *)h, fd)) return 1;
    SET_LAST_ERROR(ERROR_NO_MORE_FILES);
    return 0;
}

EXPORT HANDLE FindFirstFileW(const WCHAR *lpFileName, WIN32_FIND_DATAW *fd) { return find_first(lpFileName, fd, (BOOL (*)(FINDHANDLE *, void *))fill_w); }
EXPORT BOOL FindNextFileW(HANDLE h, WIN32_FIND_DATAW *fd) { return find_next(h, fd, (BOOL (*)(FINDHANDLE *, void *))fill_w); }
EXPORT HANDLE FindFirstFileU8(const WCHAR *lpFileName, WIN32_FIND_DATA_U8 *fd) { return find_first(lpFileName, fd, (BOOL (*)(FINDHANDLE *, void *))fill_u8); }
EXPORT BOOL FindNextFileU8(HANDLE h, WIN32_FIND_DATA_U8 *fd) { return find_next(h, fd, (BOOL (*)(FINDHANDLE *, void *))fill_u8); }

EXPORT BOOL FindClose(HANDLE h)
{
    if (!h || h == INVALID_HANDLE_VALUE) { SET_LAST_ERROR(6); return 0; }
    find_free((FINDHANDLE *)h);
    return 1;
}

/* --- ini files --- */

/* The file as UTF-8 text: UTF-16 with BOM, UTF-8, or else the ANSI code page 1252. */
static char *read_ini(const char *winpath)
{
    char *path = unix_path(winpath);
    FILE *f = fopen(path, "rb");
    free(path);
    if (!f) return NULL;
    size_t cap = 4096, n = 0, r;
    unsigned char *b = malloc(cap + 2);
    while ((r = fread(b + n, 1, cap - n, f)) > 0) { n += r; if (n == cap) b = realloc(b, (cap *= 2) + 2); }
    fclose(f);
    b[n] = b[n + 1] = 0;
    char *t;
    if (n >= 2 && b[0] == 0xFF && b[1] == 0xFE) t = w2u((WCHAR *)(b + 2));
    else if (n >= 3 && b[0] == 0xEF && b[1] == 0xBB && b[2] == 0xBF) t = strdup((char *)b + 3);
    else {
        int utf8 = 1;
        for (size_t i = 0; i < n && utf8; i++)
            if (b[i] >= 0x80) {
                int k = b[i] >= 0xF0 ? 3 : b[i] >= 0xE0 ? 2 : b[i] >= 0xC2 ? 1 : -1;
                if (k < 0) utf8 = 0;
                for (int j = 1; j <= k && utf8; j++) if (i + j >= n || (b[i + j] & 0xC0) != 0x80) utf8 = 0;
                if (utf8) i += (size_t)k;
            }
        if (utf8) t = strdup((char *)b);
        else {
            t = malloc(n * 3 + 1);
            char *o = t;
            for (size_t i = 0; i < n; i++) {
                WCHAR w[2] = {(WCHAR)cp1252_to_uni(b[i]), 0};
                char *u = w2u(w);
                o = stpcpy(o, u);
                free(u);
            }
            *o = 0;
        }
    }
    free(b);
    return t;
}

static char *trim(char *s)
{
    while (*s == ' ' || *s == '\t') s++;
    char *e = s + strlen(s);
    while (e > s && (e[-1] == ' ' || e[-1] == '\t' || e[-1] == '\r')) *--e = 0;
    return s;
}

/* Appends one UTF-8 string to the output as UTF-16 with its NUL; returns 0 when it did not fit. */
static int put_w(WCHAR *buf, DWORD size, DWORD *pos, const char *s)
{
    WCHAR *w = u2w(s);
    size_t n = wlen(w);
    int fit = *pos + n + 1 <= size;
    if (!fit) n = *pos + 1 < size ? size - *pos - 1 : 0;
    memcpy(buf + *pos, w, n * sizeof(WCHAR));
    *pos += (DWORD)n;
    buf[(*pos)++] = 0;
    free(w);
    return fit;
}

EXPORT DWORD GetPrivateProfileStringW(const WCHAR *app, const WCHAR *key, const WCHAR *def, WCHAR *buf, DWORD size, const WCHAR *file)
{
    if (!buf || !size) return 0;
    char *sect = app ? w2u(app) : NULL, *k = key ? w2u(key) : NULL, *fname = file ? w2u(file) : strdup("win.ini");
    char *text = read_ini(fname), *value = NULL;
    int list = !sect || !k, insect = 0, truncated = 0;
    DWORD pos = 0;
    buf[0] = 0;
    for (char *line = text ? strtok(text, "\n") : NULL; line; line = strtok(NULL, "\n")) {
        char *l = trim(line);
        if (*l == '[') {
            char *e = strchr(l, ']');
            if (e) *e = 0;
            char *name = trim(l + 1);
            if (insect && sect) break; /* only the first section of that name counts */
            insect = sect && !u8_casecmp(name, sect);
            if (!sect && !truncated) truncated = !put_w(buf, size - 1, &pos, name);
            continue;
        }
        if (!insect || *l == ';' || !*l) continue;
        char *eq = strchr(l, '=');
        if (eq) *eq = 0;
        char *name = trim(l);
        if (!k) { if (!truncated) truncated = !put_w(buf, size - 1, &pos, name); continue; }
        if (eq && !u8_casecmp(name, k)) { value = trim(eq + 1); break; }
    }
    if (list) {
        /* names, each with its NUL, and one more NUL at the end */
        buf[pos] = 0;
        if (truncated && size >= 2) { buf[size - 2] = buf[size - 1] = 0; pos = size - 2; }
        free(sect); free(k); free(fname); free(text);
        return pos;
    }
    char *v;
    if (value) {
        size_t n = strlen(value);
        if (n >= 2 && (value[0] == '"' || value[0] == '\'') && value[n - 1] == value[0]) { value[n - 1] = 0; value++; }
        v = strdup(value);
    } else {
        v = def ? w2u(def) : strdup("");
        for (size_t n = strlen(v); n && v[n - 1] == ' '; n--) v[n - 1] = 0; /* as Windows does */
    }
    pos = 0;
    put_w(buf, size, &pos, v);
    free(v); free(sect); free(k); free(fname); free(text);
    return pos - 1;
}

/* --- locale --- */
#define LOCALE_IDATE 0x21
#define LOCALE_ILDATE 0x22

/* The order of day, month and year in a locale's short date: 0 M/D/Y, 1 D/M/Y, 2 Y/M/D. The
 * user's default locale is the one the environment names (LANG). */
static int date_order(int lcid)
{
    if (lcid == 0 || lcid == 0x400 || lcid == 0x800) {
        const char *l = getenv("LC_ALL");
        if (!l || !*l) l = getenv("LC_TIME");
        if (!l || !*l) l = getenv("LANG");
        if (!l || !*l || !strncmp(l, "C", 1) || !strncmp(l, "POSIX", 5) || !strncmp(l, "en_US", 5)) return 0;
        static const char *ymd[] = {"zh", "ja", "ko", "hu", "lt", "sv", "mn", "af", "lv", "fa", NULL};
        for (int i = 0; ymd[i]; i++) if (!strncmp(l, ymd[i], 2)) return 2;
        return 1;
    }
    switch (lcid) {
    case 0x007F: case 0x0409: case 0x3409: case 0x540A: return 0; /* invariant, en-US, en-PH, es-US */
    }
    switch (lcid & 0x3FF) {
    case 0x04: case 0x11: case 0x12: case 0x0E: case 0x27: case 0x1D: case 0x50: case 0x36: case 0x26: case 0x29: return 2;
    }
    return 1;
}

EXPORT int GetLocaleInfoA(int Locale, int LCType, char *lpLCData, int cchData)
{
    int type = LCType & 0x0FFFFFFF;
    if (type != LOCALE_IDATE && type != LOCALE_ILDATE) { SET_LAST_ERROR(1004); return 0; }
    if (cchData == 0) return 2;
    if (!lpLCData || cchData < 2) { SET_LAST_ERROR(122); return 0; }
    lpLCData[0] = (char)('0' + date_order(Locale));
    lpLCData[1] = 0;
    return 2;
}

EXPORT int MulDiv(int nNumber, int nNumerator, int nDenominator)
{
    if (nDenominator == 0) return -1;
    long long p = (long long)nNumber * nNumerator, d = nDenominator;
    if (d < 0) { p = -p; d = -d; }
    long long r = (p >= 0 ? p + d / 2 : p - d / 2) / d;
    return r > 2147483647LL || r < -2147483647LL ? -1 : (int)r;
}

/* The modules that this library stands in for are "loaded"; NULL names the program itself. */
EXPORT HANDLE GetModuleHandleW(const WCHAR *lpModuleName)
{
    static const char *mods[] = {"kernel32", "user32", "gdi32", "shell32", "ole32", "advapi32", "crypt32", "bcrypt", "wininet", NULL};
    if (!lpModuleName) return (HANDLE)(intptr_t)0x400000;
    char *n = w2u(lpModuleName), *dot = strrchr(n, '.');
    if (dot && !u8_casecmp(dot, ".dll")) *dot = 0;
    for (int i = 0; mods[i]; i++)
        if (!u8_casecmp(n, mods[i])) { free(n); return (HANDLE)(intptr_t)(0x10000000 + 0x100000 * i); }
    free(n);
    SET_LAST_ERROR(126);
    return NULL;
}
