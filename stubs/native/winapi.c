/* Stands in for the Windows DLL entry points the programs call (kernel32 GetComputerNameA/GetLocaleInfoA,
   mpr WNetGetUserA, shell32 SHBrowseForFolderA/SHGetPathFromIDListA/SHFileOperationA/ShellExecuteA,
   ole32 CoTaskMemFree, user32 FindWindowA/SendMessageA) and for the "SQL Server" driver's ODBC setup entry ConfigDSN.
   Mono maps the DLL names here with <dllmap> in each program's .exe.config. */
#define _GNU_SOURCE
#include <ctype.h>
#include <errno.h>
#include <fcntl.h>
#include <locale.h>
#include <pwd.h>
#include <spawn.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>
#include <sys/wait.h>
#include <unistd.h>

extern char **environ;

/* Copies s into buf of cap bytes; Windows style: fails (returns 0) when it does not fit. */
static int put(char *buf, int cap, const char *s) {
    int n = (int)strlen(s);
    if (!buf || n + 1 > cap) return 0;
    memcpy(buf, s, n + 1);
    return 1;
}

/* kernel32: the machine's NetBIOS-style name: the short host name in capitals, at most 15 characters. */
int GetComputerNameA(char *buf, int *size) {
    char h[256] = "";
    gethostname(h, sizeof h - 1);
    h[strcspn(h, ".")] = 0;
    h[15] = 0;
    for (char *p = h; *p; p++) *p = toupper((unsigned char)*p);
    if (!put(buf, *size, h)) { *size = (int)strlen(h) + 1; return 0; }
    *size = (int)strlen(h);
    return 1;
}

/* mpr: the name of the user running the program. 0 = NO_ERROR, 234 = ERROR_MORE_DATA. */
int WNetGetUserA(const char *name, char *buf, int *len) {
    struct passwd *pw = getpwuid(geteuid());
    const char *u = pw ? pw->pw_name : getenv("USER");
    if (!u) return 2250; /* ERROR_NOT_CONNECTED */
    (void)name;
    if (!put(buf, *len, u)) { *len = (int)strlen(u) + 1; return 234; }
    return 0;
}

/* kernel32: decimal separator (14), thousands separator (15), currency symbol (20) of the machine's
   locale (LANG/LC_*). Returns the characters written including the NUL, 0 on failure. */
int GetLocaleInfoA(int lcid, int lctype, char *buf, int cch) {
    locale_t loc = newlocale(LC_ALL_MASK, "", (locale_t)0), old;
    const char *v = NULL;
    char s[64] = "";
    int chars = 1;
    (void)lcid;
    if (!loc) loc = newlocale(LC_ALL_MASK, "C", (locale_t)0);
    old = uselocale(loc);
    struct lconv *lc = localeconv();
    if (lctype == 14) v = lc->decimal_point;
    else if (lctype == 15) v = lc->thousands_sep;
    else if (lctype == 20) v = lc->currency_symbol;
    if (v) snprintf(s, sizeof s, "%s", v);
    uselocale(old);
    freelocale(loc);
    if (!v) return 0;
    for (const char *p = s; *p; p++) chars += ((*p & 0xC0) != 0x80); /* UTF-8 characters */
    if (cch == 0) return (int)strlen(s) + 1;
    return put(buf, cch, s) ? chars : 0;
}

/* shell32 folder picker: no dialog; the folder named by BROWSE_FOLDER counts as picked (id 1),
   an unset or empty BROWSE_FOLDER as a cancelled dialog (0). */
int SHBrowseForFolderA(void *bi) {
    const char *f = getenv("BROWSE_FOLDER");
    (void)bi;
    return f && *f ? 1 : 0;
}

int SHGetPathFromIDListA(int pidl, char *path) {
    const char *f = getenv("BROWSE_FOLDER");
    if (pidl != 1 || !f || !*f || !put(path, 260, f)) { if (path) *path = 0; return 0; }
    return 1;
}

/* ole32: frees the picker's item list; the ids handed out above are not memory, so nothing is freed. */
void CoTaskMemFree(void *pv) {
    (void)pv;
}

/* shell32 SHFileOperationA, laid out as the programs' SHFILEOPSTRUCT is marshalled. */
typedef struct {
    int hwnd, wFunc;
    const char *pFrom, *pTo;
    int fFlags, fAnyOperationsAborted, hNameMappings;
    const char *lpszProgressTitle;
} SHFILEOP;

static void unixpath(char *d, const char *s) {
    snprintf(d, 4096, "%s", s);
    for (; *d; d++) if (*d == '\\') *d = '/';
}

static int copyfile(const char *src, const char *dst) {
    char b[65536];
    ssize_t n = 0;
    int in = open(src, O_RDONLY), out, rc = 0;
    struct stat st;
    if (in < 0 || fstat(in, &st) || S_ISDIR(st.st_mode)) { rc = in < 0 ? errno : EISDIR; if (in >= 0) close(in); return rc; }
    out = open(dst, O_WRONLY | O_CREAT | O_TRUNC, st.st_mode & 0777);
    if (out < 0) { rc = errno; close(in); return rc; }
    while ((n = read(in, b, sizeof b)) > 0)
        if (write(out, b, n) != n) { rc = errno ? errno : EIO; break; }
    if (n < 0) rc = errno;
    close(in);
    if (close(out) && !rc) rc = errno;
    return rc;
}

/* FO_MOVE 1, FO_COPY 2, FO_DELETE 3, FO_RENAME 4 on each name of the NUL-separated pFrom list;
   pTo is the target file or an existing folder. Existing targets are overwritten. 0 = success. */
int SHFileOperationA(SHFILEOP *op) {
    char src[4096], dst[4096];
    int rc = 0;
    op->fAnyOperationsAborted = 0;
    for (const char *f = op->pFrom; !rc && f && *f; f += strlen(f) + 1) {
        struct stat st;
        unixpath(src, f);
        if (op->wFunc == 3) { rc = remove(src) ? errno : 0; continue; }
        if (op->wFunc < 1 || op->wFunc > 4 || !op->pTo) return 0x7C; /* DE_INVALIDFILES */
        unixpath(dst, op->pTo);
        if (!stat(dst, &st) && S_ISDIR(st.st_mode)) {
            const char *base = strrchr(src, '/');
            strncat(dst, "/", sizeof dst - strlen(dst) - 1);
            strncat(dst, base ? base + 1 : src, sizeof dst - strlen(dst) - 1);
        }
        if (op->wFunc == 2) rc = copyfile(src, dst);
        else if (rename(src, dst)) {
            rc = errno;
            if (rc == EXDEV && !(rc = copyfile(src, dst))) rc = remove(src) ? errno : 0;
        }
    }
    return rc;
}

/* shell32: hands the document or URL to the desktop's opener (xdg-open) when there is one.
   Returns 42 (> 32, success) or 31 (SE_ERR_NOASSOC) when nothing can open it. */
int ShellExecuteA(int hwnd, const char *verb, const char *file, const char *params, const char *dir, int show) {
    char *argv[] = {"sh", "-c", "command -v xdg-open >/dev/null || exit 1; xdg-open \"$1\" >/dev/null 2>&1 &", "sh", (char *)file, NULL};
    pid_t pid;
    int st = 0;
    (void)hwnd; (void)verb; (void)params; (void)dir; (void)show;
    if (!file || posix_spawn(&pid, "/bin/sh", NULL, NULL, argv, environ) || waitpid(pid, &st, 0) < 0) return 31;
    return WIFEXITED(st) && WEXITSTATUS(st) == 0 ? 42 : 31;
}

/* user32: there are no Windows windows here, so no window is ever found and messages go nowhere. */
int FindWindowA(const char *cls, int name) { (void)cls; (void)name; return 0; }
int SendMessageA(int hwnd, int msg, int wp, int lp) { (void)hwnd; (void)msg; (void)wp; (void)lp; return 0; }

/* ODBC driver setup entry (what the "SQL Server" driver's setup DLL does for SQLConfigDataSource):
   writes the DSN and its key=value attributes to the odbc.ini that unixODBC's config mode selects. */
int SQLWriteDSNToIni(const char *dsn, const char *drv);
int SQLRemoveDSNFromIni(const char *dsn);
int SQLWritePrivateProfileString(const char *sec, const char *key, const char *val, const char *file);

int ConfigDSN(void *hwnd, unsigned short req, const char *drv, const char *attrs) {
    char dsn[256] = "";
    const char *a;
    (void)hwnd;
    for (a = attrs; a && *a; a += strlen(a) + 1)
        if (!strncasecmp(a, "DSN=", 4)) snprintf(dsn, sizeof dsn, "%s", a + 4);
    if (!*dsn) return 0;
    if (req == 3) return SQLRemoveDSNFromIni(dsn);        /* ODBC_REMOVE_DSN */
    if (req == 1 && !SQLWriteDSNToIni(dsn, drv)) return 0; /* ODBC_ADD_DSN */
    for (a = attrs; *a; a += strlen(a) + 1) {
        char k[256];
        const char *eq = strchr(a, '=');
        if (!eq || eq - a >= (int)sizeof k || !strncasecmp(a, "DSN=", 4)) continue;
        snprintf(k, sizeof k, "%.*s", (int)(eq - a), a);
        if (!SQLWritePrivateProfileString(dsn, k, eq + 1, "ODBC.INI")) return 0;
    }
    return 1;
}
