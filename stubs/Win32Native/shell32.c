/* Stands in for shell32.dll (SHBrowseForFolderW, ILCreateFromPathW, SHGetPathFromIDListA) and
 * ole32.dll (CoTaskMemFree). The folder dialog is Mono's FolderBrowserDialog; the caller's
 * callback gets BFFM_INITIALIZED (its BFFM_SETSELECTION sets the start folder) and, for the
 * chosen folder, BFFM_SELCHANGED: if it answers BFFM_ENABLEOK with FALSE, the dialog opens again
 * with its status text. An item ID list is the folder's path here. */
#define _GNU_SOURCE
#include "w32.h"
#include "shell32.h"
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>

#define PIDL_MAGIC 0x4C444950u
typedef struct { uint32_t magic; char path[]; } PIDL;
typedef int (*BFFCALLBACK)(intptr_t hwnd, int msg, intptr_t lp, intptr_t data);
typedef struct {
    intptr_t hwndOwner;
    PIDL *pidlRoot;
    WCHAR *pszDisplayName;
    const WCHAR *lpszTitle;
    unsigned ulFlags;
    BFFCALLBACK lpfn;
    intptr_t lParam;
    int iImage;
} BROWSEINFOW;

#define BFFM_INITIALIZED 1
#define BFFM_SELCHANGED 2
#define BFFM_ENABLEOK 0x465
#define BFFM_SETSELECTIONW 0x467
#define BFFM_SETSTATUSTEXTW 0x468
#define BIF_NONEWFOLDERBUTTON 0x200

static PIDL *make_pidl(const char *path)
{
    PIDL *p = malloc(sizeof(PIDL) + strlen(path) + 1);
    p->magic = PIDL_MAGIC;
    strcpy(p->path, path);
    return p;
}

static char *start_dir, *status_text;
static int enable_ok;

intptr_t browse_message(int msg, uintptr_t wParam, intptr_t lParam)
{
    switch (msg) {
    case BFFM_SETSELECTIONW:
        free(start_dir);
        start_dir = !lParam ? NULL : wParam ? w2u((const WCHAR *)lParam) : strdup(((PIDL *)lParam)->path);
        break;
    case BFFM_SETSTATUSTEXTW:
        free(status_text);
        status_text = lParam ? w2u((const WCHAR *)lParam) : NULL;
        break;
    case BFFM_ENABLEOK: enable_ok = lParam != 0; break;
    }
    return 0;
}

EXPORT PIDL *ILCreateFromPathW(const WCHAR *pszPath)
{
    char *w = pszPath ? w2u(pszPath) : NULL, *p = w ? unix_path(w) : NULL;
    struct stat st;
    PIDL *r = p && stat(p, &st) == 0 ? make_pidl(p) : NULL;
    free(w);
    free(p);
    return r;
}

EXPORT void CoTaskMemFree(void *pv) { free(pv); }

/* The path as the process's ANSI text (UTF-8 under Mono) into a buffer of MAX_PATH or more. */
EXPORT BOOL SHGetPathFromIDListA(PIDL *pidl, char *pszPath)
{
    if (!pidl || pidl->magic != PIDL_MAGIC || !pszPath) return 0;
    size_t n = strlen(pidl->path);
    if (n > 259) return 0;
    memcpy(pszPath, pidl->path, n + 1);
    return 1;
}

EXPORT PIDL *SHBrowseForFolderW(BROWSEINFOW *bi)
{
    int failed;
    PIDL *chosen = NULL;
    free(start_dir);
    free(status_text);
    start_dir = bi->pidlRoot ? strdup(bi->pidlRoot->path) : NULL;
    status_text = NULL;
    if (bi->lpfn) bi->lpfn(BROWSE_HWND, BFFM_INITIALIZED, 0, bi->lParam);
    void *owner = NULL;
    if (bi->hwndOwner) {
        void *args[] = {&bi->hwndOwner};
        owner = mono_call(mono_swf_method("Control", "FromHandle", 1), NULL, args, &failed);
    }
    for (;;) {
        void *dlg = mono_swf_new("FolderBrowserDialog");
        if (!dlg) return NULL;
        char *title = bi->lpszTitle ? w2u(bi->lpszTitle) : strdup("");
        if (status_text) {
            title = realloc(title, strlen(title) + strlen(status_text) + 2);
            strcat(strcat(title, "\n"), status_text);
        }
        uint8_t newbutton = !(bi->ulFlags & BIF_NONEWFOLDERBUTTON);
        void *a1[] = {mono_str(title)}, *a2[] = {start_dir ? mono_str(start_dir) : NULL}, *a3[] = {&newbutton}, *a4[] = {owner};
        free(title);
        mono_call(mono_swf_method("FolderBrowserDialog", "set_Description", 1), dlg, a1, &failed);
        if (start_dir) mono_call(mono_swf_method("FolderBrowserDialog", "set_SelectedPath", 1), dlg, a2, &failed);
        mono_call(mono_swf_method("FolderBrowserDialog", "set_ShowNewFolderButton", 1), dlg, a3, &failed);
        void *r = mono_call(mono_swf_method("CommonDialog", "ShowDialog", owner ? 1 : 0), dlg, owner ? a4 : NULL, &failed);
        char *path = NULL;
        if (!failed && *(int *)mono_unbox(r) == 1 /* DialogResult.OK */)
            path = mono_utf8(mono_call(mono_swf_method("FolderBrowserDialog", "get_SelectedPath", 0), dlg, NULL, &failed));
        mono_call(mono_swf_method("CommonDialog", "Dispose", 0), dlg, NULL, &failed);
        if (!path || !*path) { free(path); break; }
        chosen = make_pidl(path);
        enable_ok = 1;
        if (bi->lpfn) bi->lpfn(BROWSE_HWND, BFFM_SELCHANGED, (intptr_t)chosen, bi->lParam);
        free(start_dir);
        start_dir = path;
        if (enable_ok) break;
        free(chosen);
        chosen = NULL;
    }
    return chosen;
}
