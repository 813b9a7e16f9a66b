/* Stands in for what the Windows DLLs share: UTF-16 strings, the ANSI code page 1252, names
 * compared without regard to case, Windows paths, and (for user32/shell32) the windows of the
 * process, which under Mono are Mono's own Windows Forms, reached through Mono's embedding API. */
#define _GNU_SOURCE
#include "w32.h"
#include <stdlib.h>
#include <string.h>
#include <dirent.h>
#include <sys/stat.h>
#include <dlfcn.h>

size_t wlen(const WCHAR *w) { size_t n = 0; if (w) while (w[n]) n++; return n; }

uint32_t utf8_next(const unsigned char **s)
{
    const unsigned char *p = *s;
    uint32_t c = *p++;
    int n = c >= 0xF0 ? 3 : c >= 0xE0 ? 2 : c >= 0xC0 ? 1 : 0;
    if (n) c &= 0x3F >> n;
    while (n-- && (*p & 0xC0) == 0x80) c = (c << 6) | (*p++ & 0x3F);
    *s = p;
    return c;
}

static char *put8(char *o, uint32_t c)
{
    if (c < 0x80) *o++ = (char)c;
    else if (c < 0x800) { *o++ = (char)(0xC0 | c >> 6); *o++ = (char)(0x80 | (c & 0x3F)); }
    else if (c < 0x10000) { *o++ = (char)(0xE0 | c >> 12); *o++ = (char)(0x80 | (c >> 6 & 0x3F)); *o++ = (char)(0x80 | (c & 0x3F)); }
    else { *o++ = (char)(0xF0 | c >> 18); *o++ = (char)(0x80 | (c >> 12 & 0x3F)); *o++ = (char)(0x80 | (c >> 6 & 0x3F)); *o++ = (char)(0x80 | (c & 0x3F)); }
    return o;
}

char *w2u(const WCHAR *w)
{
    size_t n = wlen(w);
    char *r = malloc(n * 3 + 1), *o = r;
    for (size_t i = 0; i < n; i++) {
        uint32_t c = w[i];
        if (c >= 0xD800 && c < 0xDC00 && i + 1 < n) c = 0x10000 + ((c - 0xD800) << 10) + (w[++i] - 0xDC00);
        o = put8(o, c);
    }
    *o = 0;
    return r;
}

WCHAR *u2w(const char *s)
{
    WCHAR *r = malloc((strlen(s) + 1) * sizeof(WCHAR)), *o = r;
    const unsigned char *p = (const unsigned char *)s;
    while (*p) {
        uint32_t c = utf8_next(&p);
        if (c >= 0x10000) { c -= 0x10000; *o++ = (WCHAR)(0xD800 + (c >> 10)); c = 0xDC00 + (c & 0x3FF); }
        *o++ = (WCHAR)c;
    }
    *o = 0;
    return r;
}

static const uint16_t cp1252_hi[32] = {
    0x20AC, 0x81, 0x201A, 0x0192, 0x201E, 0x2026, 0x2020, 0x2021, 0x02C6, 0x2030, 0x0160, 0x2039, 0x0152, 0x8D, 0x017D, 0x8F,
    0x90, 0x2018, 0x2019, 0x201C, 0x201D, 0x2022, 0x2013, 0x2014, 0x02DC, 0x2122, 0x0161, 0x203A, 0x0153, 0x9D, 0x017E, 0x0178};

uint32_t cp1252_to_uni(unsigned char b) { return b >= 0x80 && b < 0xA0 ? cp1252_hi[b - 0x80] : b; }

unsigned char uni_to_cp1252(uint32_t c)
{
    if (c < 0x80 || (c >= 0xA0 && c < 0x100)) return (unsigned char)c;
    for (int i = 0; i < 32; i++) if (cp1252_hi[i] == c) return (unsigned char)(0x80 + i);
    return '?';
}

uint32_t fold(uint32_t c)
{
    if ((c >= 'a' && c <= 'z') || (c >= 0xE0 && c <= 0xFE && c != 0xF7)) return c - 0x20;
    return c;
}

int u8_casecmp(const char *a, const char *b)
{
    const unsigned char *p = (const unsigned char *)a, *q = (const unsigned char *)b;
    for (;;) {
        uint32_t x = *p ? fold(utf8_next(&p)) : 0, y = *q ? fold(utf8_next(&q)) : 0;
        if (x != y) return x < y ? -1 : 1;
        if (!x) return 0;
    }
}

char *unix_path(const char *winpath)
{
    size_t n = strlen(winpath);
    char *in = strdup(winpath), *out = malloc(n + 3), *o = out;
    for (char *p = in; *p; p++) if (*p == '\\') *p = '/';
    char *p = in;
    if (((p[0] | 0x20) >= 'a' && (p[0] | 0x20) <= 'z') && p[1] == ':') p += 2; /* drive letter */
    if (*p == '/') *o++ = '/';
    *o = 0;
    for (char *part = strtok(p, "/"); part; part = strtok(NULL, "/")) {
        size_t base = (size_t)(o - out);
        strcpy(o, part);
        struct stat st;
        if (lstat(*out ? out : ".", &st) != 0) {
            /* not there as written: look for the same name in another case */
            out[base] = 0;
            DIR *d = opendir(base ? out : ".");
            struct dirent *e;
            if (d) {
                while ((e = readdir(d)))
                    if (!u8_casecmp(e->d_name, part) && strlen(e->d_name) == strlen(part)) { strcpy(part, e->d_name); break; }
                closedir(d);
            }
            strcpy(out + base, part);
        }
        o = out + strlen(out);
        *o++ = '/';
        *o = 0;
    }
    if (o > out + 1) *--o = 0;
    free(in);
    return out;
}

/* --- Mono's Windows Forms --- */
static void *(*m_image_loaded)(const char *);
static void *(*m_class_from_name)(void *, const char *, const char *);
static void *(*m_get_method)(void *, const char *, int);
static void *(*m_class_parent)(void *);
static void *(*m_invoke)(void *, void *, void **, void **);
static void *(*m_unbox)(void *);

void *mono_swf_method(const char *cls, const char *name, int nargs)
{
    if (!m_invoke) {
        m_image_loaded = (void *(*)(const char *))dlsym(RTLD_DEFAULT, "mono_image_loaded");
        m_class_from_name = (void *(*)(void *, const char *, const char *))dlsym(RTLD_DEFAULT, "mono_class_from_name");
        m_get_method = (void *(*)(void *, const char *, int))dlsym(RTLD_DEFAULT, "mono_class_get_method_from_name");
        m_class_parent = (void *(*)(void *))dlsym(RTLD_DEFAULT, "mono_class_get_parent");
        m_invoke = (void *(*)(void *, void *, void **, void **))dlsym(RTLD_DEFAULT, "mono_runtime_invoke");
        m_unbox = (void *(*)(void *))dlsym(RTLD_DEFAULT, "mono_object_unbox");
        if (!m_image_loaded || !m_class_from_name || !m_get_method || !m_class_parent || !m_unbox) m_invoke = NULL;
    }
    if (!m_invoke) return NULL;
    void *img = m_image_loaded("System.Windows.Forms");
    void *c = img ? m_class_from_name(img, "System.Windows.Forms", cls) : NULL, *m = NULL;
    for (; c && !m; c = m_class_parent(c)) m = m_get_method(c, name, nargs);
    return m;
}

void *mono_call(void *method, void *obj, void **args, int *failed)
{
    void *exc = NULL, *r = method ? m_invoke(method, obj, args, &exc) : NULL;
    *failed = !method || exc != NULL;
    return *failed ? NULL : r;
}

void *mono_unbox(void *boxed) { return m_unbox(boxed); }

/* A new object of a Windows Forms class (its parameterless constructor run), and strings. */
void *mono_swf_new(const char *cls)
{
    void *(*domain)(void) = (void *(*)(void))dlsym(RTLD_DEFAULT, "mono_domain_get");
    void *(*obj_new)(void *, void *) = (void *(*)(void *, void *))dlsym(RTLD_DEFAULT, "mono_object_new");
    void (*init)(void *) = (void (*)(void *))dlsym(RTLD_DEFAULT, "mono_runtime_object_init");
    if (!mono_swf_method("Control", "FromHandle", 1) || !domain || !obj_new || !init) return NULL;
    void *c = m_class_from_name(m_image_loaded("System.Windows.Forms"), "System.Windows.Forms", cls);
    void *o = c ? obj_new(domain(), c) : NULL;
    if (o) init(o);
    return o;
}

void *mono_str(const char *s)
{
    void *(*domain)(void) = (void *(*)(void))dlsym(RTLD_DEFAULT, "mono_domain_get");
    void *(*str_new)(void *, const char *) = (void *(*)(void *, const char *))dlsym(RTLD_DEFAULT, "mono_string_new");
    return domain && str_new ? str_new(domain(), s) : NULL;
}

char *mono_utf8(void *str)
{
    char *(*to_utf8)(void *) = (char *(*)(void *))dlsym(RTLD_DEFAULT, "mono_string_to_utf8");
    void (*mfree)(void *) = (void (*)(void *))dlsym(RTLD_DEFAULT, "mono_free");
    if (!str || !to_utf8 || !mfree) return NULL;
    char *m = to_utf8(str), *r = strdup(m);
    mfree(m);
    return r;
}
