/* Stands in for wininet.dll: InternetOpenW, InternetOpenUrlW, HttpQueryInfoW, InternetReadFile,
 * InternetCloseHandle, InternetCheckConnectionW and InternetGetConnectedState. An HTTP GET over
 * a plain socket (http:// only; redirects followed, a proxy "host:port" used as wininet does):
 * InternetOpenUrlW reads the status line and headers, InternetReadFile the body as it comes. A call that a
 * signal interrupts (Mono's garbage collector stops its threads by signals) is made again. */
#define _GNU_SOURCE
#include "w32.h"
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <stdio.h>
#include <time.h>
#include <locale.h>
#include <unistd.h>
#include <fcntl.h>
#include <poll.h>
#include <netdb.h>
#include <ifaddrs.h>
#include <net/if.h>
#include <sys/socket.h>

#define ERROR_INTERNET_TIMEOUT 12002
#define ERROR_INTERNET_UNRECOGNIZED_SCHEME 12006
#define ERROR_INTERNET_NAME_NOT_RESOLVED 12007
#define ERROR_INTERNET_CANNOT_CONNECT 12029
#define ERROR_HTTP_HEADER_NOT_FOUND 12150
#define INTERNET_OPEN_TYPE_PROXY 3
#define HTTP_QUERY_FLAG_NUMBER 0x20000000
#define HTTP_QUERY_FLAG_SYSTEMTIME 0x40000000

typedef struct { int kind; char *agent, *proxy; } SESSION;
typedef struct { int kind; int fd; int status; char *headers; char *buf; size_t have, pos; } REQUEST;

static ssize_t recv_again(int fd, void *buf, size_t len)
{
    ssize_t k;
    while ((k = recv(fd, buf, len, 0)) < 0 && errno == EINTR);
    return k;
}

/* Splits http://host[:port]/path; 0 for another scheme. */
static int split_url(const char *url, char *host, size_t hl, char *port, const char **path, int *https)
{
    const char *p = strstr(url, "://");
    *https = p && !strncasecmp(url, "https", 5);
    if (p) p += 3; else p = url;
    size_t n = strcspn(p, ":/?");
    if (!n || n >= hl) return 0;
    memcpy(host, p, n);
    host[n] = 0;
    p += n;
    strcpy(port, *https ? "443" : "80");
    if (*p == ':') { size_t k = strcspn(++p, "/?"); if (k && k < 6) { memcpy(port, p, k); port[k] = 0; } p += k; }
    *path = *p ? p : "/";
    return 1;
}

static int poll_again(struct pollfd *pf, int ms)
{
    int r;
    while ((r = poll(pf, 1, ms)) < 0 && errno == EINTR);
    return r;
}

/* A TCP connection within the given seconds; -1 with the wininet error in errno. */
static int connect_to(const char *host, const char *port, int seconds)
{
    struct addrinfo hints = {0}, *ai, *a;
    hints.ai_socktype = SOCK_STREAM;
    if (getaddrinfo(host, port, &hints, &ai)) { SET_LAST_ERROR(ERROR_INTERNET_NAME_NOT_RESOLVED); return -1; }
    int fd = -1, err = ERROR_INTERNET_CANNOT_CONNECT;
    for (a = ai; a && fd < 0; a = a->ai_next) {
        fd = socket(a->ai_family, a->ai_socktype, a->ai_protocol);
        if (fd < 0) continue;
        fcntl(fd, F_SETFL, O_NONBLOCK);
        struct pollfd pf = {fd, POLLOUT, 0};
        int so = 0, ready = 1;
        socklen_t sl = sizeof so;
        if (connect(fd, a->ai_addr, a->ai_addrlen) == 0 ||
            (errno == EINPROGRESS && (ready = poll_again(&pf, seconds * 1000)) == 1 && !getsockopt(fd, SOL_SOCKET, SO_ERROR, &so, &sl) && !so)) {
            fcntl(fd, F_SETFL, 0);
            struct timeval tv = {30, 0};
            setsockopt(fd, SOL_SOCKET, SO_RCVTIMEO, &tv, sizeof tv);
        } else {
            if (!ready) err = ERROR_INTERNET_TIMEOUT;
            close(fd);
            fd = -1;
        }
    }
    freeaddrinfo(ai);
    if (fd < 0) SET_LAST_ERROR(err);
    return fd;
}

EXPORT SESSION *InternetOpenW(const WCHAR *agent, int access, const WCHAR *proxy, const WCHAR *bypass, int flags)
{
    SESSION *s = calloc(1, sizeof *s);
    s->kind = 1;
    s->agent = agent ? w2u(agent) : strdup("Workshop");
    if (access == INTERNET_OPEN_TYPE_PROXY && proxy && *proxy) {
        char *p = w2u(proxy), *q = strstr(p, "http=");
        q = q ? q + 5 : p;
        if (strstr(q, "://")) q = strstr(q, "://") + 3;
        q[strcspn(q, " ;/")] = 0;
        s->proxy = strdup(q);
        free(p);
    }
    return s;
}

static const char *header(REQUEST *r, const char *name)
{
    size_t n = strlen(name);
    for (const char *h = r->headers; (h = strchr(h, '\n')); )
        if (!strncasecmp(++h, name, n) && h[n] == ':') { h += n + 1; while (*h == ' ') h++; return h; }
    return NULL;
}

static REQUEST *get(SESSION *s, const char *url, int hops)
{
    char host[256], port[8], phost[256], pport[8];
    const char *path, *ppath;
    int https, phttps;
    if (!split_url(url, host, sizeof host, port, &path, &https) || https) { SET_LAST_ERROR(ERROR_INTERNET_UNRECOGNIZED_SCHEME); return NULL; }
    int viaproxy = s->proxy && split_url(s->proxy, phost, sizeof phost, pport, &ppath, &phttps);
    int fd = viaproxy ? connect_to(phost, pport, 10) : connect_to(host, port, 10);
    if (fd < 0) return NULL;
    char *req;
    int n = asprintf(&req, "GET %s HTTP/1.0\r\nHost: %s%s%s\r\nUser-Agent: %s\r\nAccept: */*\r\nCache-Control: no-cache\r\n\r\n",
                     viaproxy ? url : path, host, strcmp(port, "80") ? ":" : "", strcmp(port, "80") ? port : "", s->agent);
    ssize_t w = -1;
    while (n > 0 && (w = send(fd, req, (size_t)n, MSG_NOSIGNAL)) < 0 && errno == EINTR);
    free(req);
    REQUEST *r = calloc(1, sizeof *r);
    r->kind = 2;
    r->fd = fd;
    size_t cap = 8192;
    r->buf = malloc(cap + 1);
    char *end = NULL;
    while (w == n && !end) {
        ssize_t k = recv_again(fd, r->buf + r->have, cap - r->have);
        if (k <= 0) break;
        r->have += (size_t)k;
        r->buf[r->have] = 0;
        end = strstr(r->buf, "\r\n\r\n");
        if (!end && r->have == cap) r->buf = realloc(r->buf, (cap *= 2) + 1);
    }
    if (!end || sscanf(r->buf, "HTTP/%*s %d", &r->status) != 1) {
        close(fd); free(r->buf); free(r);
        SET_LAST_ERROR(ERROR_INTERNET_TIMEOUT);
        return NULL;
    }
    *end = 0;
    r->headers = strdup(r->buf);
    r->pos = (size_t)(end + 4 - r->buf);
    const char *loc = header(r, "Location");
    if (loc && hops < 5 && (r->status == 301 || r->status == 302 || r->status == 303 || r->status == 307 || r->status == 308)) {
        char *next = strndup(loc, strcspn(loc, "\r\n"));
        if (*next == '/') {
            char *abs;
            if (asprintf(&abs, "http://%s:%s%s", host, port, next) > 0) { free(next); next = abs; }
        }
        REQUEST *r2 = get(s, next, hops + 1);
        free(next);
        if (r2) { close(fd); free(r->buf); free(r->headers); free(r); return r2; }
    }
    return r;
}

EXPORT REQUEST *InternetOpenUrlW(SESSION *s, const WCHAR *url, const WCHAR *headers, DWORD hlen, DWORD flags, intptr_t ctx)
{
    if (!s || s->kind != 1 || !url) { SET_LAST_ERROR(6); return NULL; }
    char *u = w2u(url);
    REQUEST *r = get(s, u, 0);
    free(u);
    return r;
}

static int parse_date(const char *v, SYSTEMTIME *st)
{
    struct tm tm = {0};
    locale_t c = newlocale(LC_ALL_MASK, "C", (locale_t)0), old = uselocale(c); /* HTTP dates are English */
    const char *end = strptime(v, "%a, %d %b %Y %H:%M:%S", &tm);
    uselocale(old); freelocale(c);
    if (!end) return 0;
    time_t t = timegm(&tm);
    gmtime_r(&t, &tm);
    st->wYear = (uint16_t)(tm.tm_year + 1900); st->wMonth = (uint16_t)(tm.tm_mon + 1); st->wDayOfWeek = (uint16_t)tm.tm_wday;
    st->wDay = (uint16_t)tm.tm_mday; st->wHour = (uint16_t)tm.tm_hour; st->wMinute = (uint16_t)tm.tm_min;
    st->wSecond = (uint16_t)tm.tm_sec; st->wMilliseconds = 0;
    return 1;
}

EXPORT BOOL HttpQueryInfoW(REQUEST *r, DWORD level, void *buf, DWORD *len, DWORD *index)
{
    static const char *names[] = {[5] = "Content-Length", [9] = "Date", [11] = "Last-Modified", [1] = "Content-Type"};
    DWORD what = level & 0xFFFF;
    if (!r || r->kind != 2 || !len) { SET_LAST_ERROR(6); return 0; }
    char text[32];
    const char *v = NULL;
    if (what == 19) { snprintf(text, sizeof text, "%d", r->status); v = text; }
    else if (what < sizeof names / sizeof *names && names[what]) v = header(r, names[what]);
    if (!v) { SET_LAST_ERROR(ERROR_HTTP_HEADER_NOT_FOUND); return 0; }
    char *val = strndup(v, strcspn(v, "\r\n"));
    BOOL ok = 1;
    if (level & HTTP_QUERY_FLAG_NUMBER) {
        if (*len < 4) ok = 0; else *(DWORD *)buf = (DWORD)strtoul(val, NULL, 10);
        *len = 4;
    } else if (level & HTTP_QUERY_FLAG_SYSTEMTIME) {
        if (*len < sizeof(SYSTEMTIME)) ok = 0; else ok = parse_date(val, (SYSTEMTIME *)buf) || (SET_LAST_ERROR(ERROR_HTTP_HEADER_NOT_FOUND), 0);
        *len = sizeof(SYSTEMTIME);
    } else {
        WCHAR *w = u2w(val);
        DWORD n = (DWORD)wlen(w) * 2;
        if (*len < n + 2) { *len = n + 2; ok = 0; } else { memcpy(buf, w, n + 2); *len = n; }
        free(w);
    }
    if (!ok && !errno) SET_LAST_ERROR(122);
    free(val);
    return ok;
}

EXPORT BOOL InternetReadFile(REQUEST *r, unsigned char *buf, DWORD want, DWORD *got)
{
    if (!r || r->kind != 2 || !got) { SET_LAST_ERROR(6); return 0; }
    *got = 0;
    if (r->pos < r->have) {
        size_t n = r->have - r->pos < want ? r->have - r->pos : want;
        memcpy(buf, r->buf + r->pos, n);
        r->pos += n;
        *got = (DWORD)n;
        return 1;
    }
    ssize_t k = want ? recv_again(r->fd, buf, want) : 0;
    if (k < 0) { SET_LAST_ERROR(ERROR_INTERNET_TIMEOUT); return 0; }
    *got = (DWORD)k; /* 0: the whole body has been read */
    return 1;
}

EXPORT BOOL InternetCloseHandle(void *h)
{
    if (!h) { SET_LAST_ERROR(6); return 0; }
    if (*(int *)h == 1) { SESSION *s = h; free(s->agent); free(s->proxy); }
    else if (*(int *)h == 2) { REQUEST *r = h; close(r->fd); free(r->buf); free(r->headers); }
    else { SET_LAST_ERROR(6); return 0; }
    *(int *)h = 0;
    free(h);
    return 1;
}

/* FLAG_ICC_FORCE_CONNECTION: can a connection to the URL's server be made? */
EXPORT BOOL InternetCheckConnectionW(const WCHAR *url, DWORD flags, DWORD reserved)
{
    char host[256], port[8];
    const char *path;
    int https;
    char *u = url ? w2u(url) : strdup("");
    int ok = split_url(u, host, sizeof host, port, &path, &https), fd = ok ? connect_to(host, port, 5) : -1;
    free(u);
    if (fd < 0) return 0;
    close(fd);
    return 1;
}

/* Online by a LAN when a network interface other than loopback is up. */
EXPORT BOOL InternetGetConnectedState(DWORD *flags, DWORD reserved)
{
    struct ifaddrs *ifa, *i;
    BOOL up = 0;
    if (!getifaddrs(&ifa)) {
        for (i = ifa; i; i = i->ifa_next)
            if (i->ifa_addr && (i->ifa_flags & IFF_UP) && (i->ifa_flags & IFF_RUNNING) && !(i->ifa_flags & IFF_LOOPBACK)) up = 1;
        freeifaddrs(ifa);
    }
    if (flags) *flags = up ? 0x2 : 0;
    return up;
}
