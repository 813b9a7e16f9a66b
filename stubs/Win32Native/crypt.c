/* Stands in for the CryptoAPI of advapi32.dll (CryptAcquireContextA, CryptReleaseContext,
 * CryptGenRandom, CryptCreateHash, CryptHashData, CryptGetHashParam, CryptDestroyHash), for
 * crypt32.dll (CryptBinaryToStringA, CryptStringToBinaryA: Base64) and for bcrypt.dll
 * (BCryptGenRandom). Random bytes come from the kernel, the hashes (MD2 aside) from OpenSSL's
 * libcrypto. Strings are the process's ANSI text, which under Mono is UTF-8: a hash value, one
 * character per byte as in code page 1252, is handed out in that form. */
#define _GNU_SOURCE
#include "w32.h"
#include <stdlib.h>
#include <string.h>
#include <dlfcn.h>
#include <sys/random.h>

#define NTE_BAD_ALGID 0x80090008
#define NTE_BAD_HASH 0x80090002
#define ERROR_MORE_DATA 234
#define ERROR_INVALID_DATA 13
#define ERROR_INVALID_PARAMETER 87
#define HP_ALGID 1
#define HP_HASHVAL 2
#define HP_HASHSIZE 4

static BOOL random_bytes(unsigned char *p, size_t n)
{
    while (n) {
        ssize_t r = getrandom(p, n, 0);
        if (r < 0) { if (errno == EINTR) continue; return 0; }
        p += r; n -= (size_t)r;
    }
    return 1;
}

EXPORT BOOL CryptAcquireContextA(HANDLE *phProv, const char *container, const char *provider, DWORD type, DWORD flags)
{
    static int prov;
    if (!phProv) { SET_LAST_ERROR(ERROR_INVALID_PARAMETER); return 0; }
    *phProv = &prov;
    return 1;
}
EXPORT BOOL CryptReleaseContext(HANDLE hProv, DWORD flags) { return hProv != NULL; }
EXPORT BOOL CryptGenRandom(HANDLE hProv, DWORD len, unsigned char *buf) { return hProv && buf && random_bytes(buf, len); }
EXPORT int BCryptGenRandom(HANDLE alg, unsigned char *buf, DWORD len, DWORD flags) { return buf && random_bytes(buf, len) ? 0 : (int)0xC000000D; }

/* libcrypto's EVP digests, looked up when the first hash is made */
static void *(*md_byname)(const char *), *(*ctx_new)(void);
static int (*dinit)(void *, const void *, void *), (*dupdate)(void *, const void *, size_t), (*dfinal)(void *, unsigned char *, unsigned *);
static void (*ctx_free)(void *);

static int load_crypto(void)
{
    static const char *libs[] = {"libcrypto.so.3", "libcrypto.so.1.1", "libcrypto.so", NULL};
    void *h = NULL;
    if (ctx_new) return 1;
    for (int i = 0; libs[i] && !h; i++) h = dlopen(libs[i], RTLD_NOW);
    if (!h) return 0;
    md_byname = (void *(*)(const char *))dlsym(h, "EVP_get_digestbyname");
    dinit = (int (*)(void *, const void *, void *))dlsym(h, "EVP_DigestInit_ex");
    dupdate = (int (*)(void *, const void *, size_t))dlsym(h, "EVP_DigestUpdate");
    dfinal = (int (*)(void *, unsigned char *, unsigned *))dlsym(h, "EVP_DigestFinal_ex");
    ctx_free = (void (*)(void *))dlsym(h, "EVP_MD_CTX_free");
    ctx_new = (void *(*)(void))dlsym(h, "EVP_MD_CTX_new");
    return md_byname && dinit && dupdate && dfinal && ctx_free && ctx_new;
}

typedef struct { DWORD alg; void *ctx; unsigned len; int done; unsigned char val[64]; } HASH;

EXPORT BOOL CryptCreateHash(HANDLE hProv, DWORD Algid, HANDLE hKey, DWORD flags, HASH **phHash)
{
    const char *name;
    switch (Algid) {
    case 0x8002: name = "MD4"; break;
    case 0x8003: name = "MD5"; break;
    case 0x8004: name = "SHA1"; break;
    case 0x800C: name = "SHA256"; break;
    case 0x800D: name = "SHA384"; break;
    case 0x800E: name = "SHA512"; break;
    default: name = NULL;
    }
    const void *md = name && load_crypto() ? md_byname(name) : NULL;
    void *ctx = md ? ctx_new() : NULL;
    if (!hProv || !phHash || !ctx || !dinit(ctx, md, NULL)) {
        if (ctx) ctx_free(ctx);
        SET_LAST_ERROR((int)NTE_BAD_ALGID);
        return 0;
    }
    HASH *h = calloc(1, sizeof *h);
    h->alg = Algid;
    h->ctx = ctx;
    *phHash = h;
    return 1;
}

EXPORT BOOL CryptHashData(HASH *h, const unsigned char *data, DWORD len, DWORD flags)
{
    if (!h || h->done) { SET_LAST_ERROR((int)NTE_BAD_HASH); return 0; }
    return dupdate(h->ctx, data, len);
}

/* HP_HASHVAL finishes the hash. The value goes out as text (see the top of the file): pbData NULL
 * asks for the length of that text, which the caller then hands back as the buffer size; when
 * filled, *pdwDataLen is the number of characters, one per byte of the hash. */
EXPORT BOOL CryptGetHashParam(HASH *h, DWORD param, unsigned char *pbData, DWORD *pdwDataLen, DWORD flags)
{
    if (!h || !pdwDataLen) { SET_LAST_ERROR(ERROR_INVALID_PARAMETER); return 0; }
    if (!h->done) { dfinal(h->ctx, h->val, &h->len); h->done = 1; }
    if (param == HP_ALGID || param == HP_HASHSIZE) {
        if (pbData) { if (*pdwDataLen < 4) { *pdwDataLen = 4; SET_LAST_ERROR(ERROR_MORE_DATA); return 0; } *(DWORD *)pbData = param == HP_ALGID ? h->alg : h->len; }
        *pdwDataLen = 4;
        return 1;
    }
    if (param != HP_HASHVAL) { SET_LAST_ERROR(ERROR_INVALID_PARAMETER); return 0; }
    WCHAR w[65];
    for (unsigned i = 0; i < h->len; i++) w[i] = (WCHAR)cp1252_to_uni(h->val[i]);
    w[h->len] = 0;
    char *text = w2u(w);
    DWORD n = (DWORD)strlen(text);
    if (!pbData) { *pdwDataLen = n; free(text); return 1; }
    if (*pdwDataLen < n) { *pdwDataLen = n; free(text); SET_LAST_ERROR(ERROR_MORE_DATA); return 0; }
    memcpy(pbData, text, n);
    free(text);
    *pdwDataLen = h->len;
    return 1;
}

EXPORT BOOL CryptDestroyHash(HASH *h)
{
    if (!h) return 0;
    ctx_free(h->ctx);
    free(h);
    return 1;
}

/* --- Base64 --- */
#define CRYPT_STRING_BASE64HEADER 0
#define CRYPT_STRING_BASE64 1
#define CRYPT_STRING_BINARY 2
#define CRYPT_STRING_BASE64REQUESTHEADER 3
#define CRYPT_STRING_BASE64_ANY 6
#define CRYPT_STRING_ANY 7
#define CRYPT_STRING_NOCRLF 0x40000000
#define CRYPT_STRING_NOCR 0x80000000u

static const char B64[] = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789+/";
static const char *HEADERS[][2] = {
    {"-----BEGIN CERTIFICATE-----", "-----END CERTIFICATE-----"},
    {"-----BEGIN NEW CERTIFICATE REQUEST-----", "-----END NEW CERTIFICATE REQUEST-----"}};

/* Base64 in lines of 64 characters, each ending in CRLF (LF with NOCR, nothing with NOCRLF) */
EXPORT BOOL CryptBinaryToStringA(const unsigned char *bin, DWORD cb, DWORD flags, char *psz, DWORD *pcch)
{
    DWORD fmt = flags & 0xFFFF;
    if (!pcch || (fmt != CRYPT_STRING_BASE64 && fmt != CRYPT_STRING_BASE64HEADER && fmt != CRYPT_STRING_BASE64REQUESTHEADER) || (!bin && cb)) {
        SET_LAST_ERROR(ERROR_INVALID_PARAMETER);
        return 0;
    }
    const char *eol = flags & CRYPT_STRING_NOCRLF ? "" : flags & CRYPT_STRING_NOCR ? "\n" : "\r\n";
    const char **hdr = fmt == CRYPT_STRING_BASE64 ? NULL : HEADERS[fmt == CRYPT_STRING_BASE64REQUESTHEADER];
    size_t chars = (cb + 2) / 3 * 4, lines = (chars + 63) / 64, el = strlen(eol);
    size_t need = chars + lines * el + (hdr ? strlen(hdr[0]) + strlen(hdr[1]) + 2 * el : 0);
    if (!psz) { *pcch = (DWORD)need + 1; return 1; }
    if (*pcch < need + 1) { *pcch = (DWORD)need + 1; SET_LAST_ERROR(ERROR_MORE_DATA); return 0; }
    char *o = psz;
    if (hdr) o = stpcpy(stpcpy(o, hdr[0]), eol);
    for (DWORD i = 0, col = 0; i < cb; i += 3) {
        uint32_t v = (uint32_t)bin[i] << 16 | (i + 1 < cb ? bin[i + 1] << 8 : 0) | (i + 2 < cb ? bin[i + 2] : 0);
        *o++ = B64[v >> 18];
        *o++ = B64[v >> 12 & 63];
        *o++ = i + 1 < cb ? B64[v >> 6 & 63] : '=';
        *o++ = i + 2 < cb ? B64[v & 63] : '=';
        if ((col += 4) == 64 || i + 3 >= cb) { o = stpcpy(o, eol); col = 0; }
    }
    if (hdr) o = stpcpy(stpcpy(o, hdr[1]), eol);
    *o = 0;
    *pcch = (DWORD)(o - psz);
    return 1;
}

/* Decodes Base64 between s and e, white space skipped; -1 on a character outside Base64. */
static long b64_decode(const char *s, const char *e, unsigned char *out)
{
    uint32_t v = 0;
    int bits = 0, pad = 0;
    long n = 0;
    for (; s < e; s++) {
        const char *k = *s ? strchr(B64, *s) : NULL;
        if (*s == ' ' || *s == '\t' || *s == '\r' || *s == '\n') continue;
        if (*s == '=') { pad++; continue; }
        if (!k || pad) return -1;
        v = v << 6 | (uint32_t)(k - B64);
        if ((bits += 6) >= 8) { bits -= 8; if (out) out[n] = (unsigned char)(v >> bits); n++; }
    }
    return n;
}

static long decode(const char *s, size_t len, DWORD fmt, unsigned char *out)
{
    if (fmt == CRYPT_STRING_BINARY) { if (out) memcpy(out, s, len); return (long)len; }
    if (fmt == CRYPT_STRING_BASE64) return b64_decode(s, s + len, out);
    /* with a header: the text between the BEGIN and the END line */
    const char *b = memmem(s, len, "-----BEGIN ", 11), *bl, *en;
    if (!b || !(bl = memchr(b, '\n', len - (size_t)(b - s))) || !(en = memmem(bl, len - (size_t)(bl - s), "-----END ", 9))) return -1;
    return b64_decode(bl + 1, en, out);
}

EXPORT BOOL CryptStringToBinaryA(const char *psz, DWORD cch, DWORD flags, unsigned char *pb, DWORD *pcb, DWORD *skip, DWORD *pflags)
{
    DWORD fmt = flags & 0xFFFF;
    if (!psz || !pcb) { SET_LAST_ERROR(ERROR_INVALID_PARAMETER); return 0; }
    size_t len = strlen(psz);
    if (cch && cch < len) len = cch;
    static const DWORD any[] = {CRYPT_STRING_BASE64HEADER, CRYPT_STRING_BASE64, CRYPT_STRING_BINARY};
    int tries = fmt == CRYPT_STRING_ANY ? 3 : fmt == CRYPT_STRING_BASE64_ANY ? 2 : 1;
    long n = -1;
    DWORD used = fmt;
    for (int i = 0; i < tries && n < 0; i++) {
        used = tries > 1 ? any[i] : fmt == CRYPT_STRING_BASE64REQUESTHEADER ? CRYPT_STRING_BASE64HEADER : fmt;
        if (used > CRYPT_STRING_BINARY) break;
        n = decode(psz, len, used, NULL);
    }
    if (n < 0) { *pcb = 0; SET_LAST_ERROR(ERROR_INVALID_DATA); return 0; }
    if (skip) *skip = 0;
    if (pflags) *pflags = used;
    if (pb) {
        if (*pcb < (DWORD)n) { *pcb = (DWORD)n; SET_LAST_ERROR(ERROR_MORE_DATA); return 0; }
        decode(psz, len, used, pb);
    }
    *pcb = (DWORD)n;
    return 1;
}
