/* Stand-in for the "Microsoft Access Driver (*.mdb)" ODBC driver: a thin layer over Debian's SQLite 3 ODBC driver
 * (libsqlite3odbc), because the Access files are SQLite files in this build. Every ODBC call is the SQLite driver's
 * own (this library links it and defines no other symbol); only SQLDriverConnect is taken first, to turn the Access
 * driver's connection attributes DEFAULTDIR and DBQ (a Windows path, absolute or relative to DEFAULTDIR) into the
 * SQLite driver's Database attribute. Backslashes become slashes and a file name that is not found as written is
 * matched ignoring case, as Mono's MONO_IOMAP=all does for the managed side. Built and registered by
 * stubs/ADODB/register-odbc.sh. */
#define _GNU_SOURCE
#include <ctype.h>
#include <dirent.h>
#include <dlfcn.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <sql.h>
#include <sqlext.h>

/* the value of attribute key in a "k=v;k=v" string, trimmed; "" when absent */
static void attr(const char *s, const char *key, char *out, size_t max)
{
    size_t klen = strlen(key);
    out[0] = 0;
    while (s && *s) {
        while (*s == ' ' || *s == ';') s++;
        const char *eq = strchr(s, '=');
        const char *end = strchr(s, ';');
        if (!end) end = s + strlen(s);
        if (eq && eq < end) {
            const char *k = s, *ke = eq;
            while (ke > k && ke[-1] == ' ') ke--;
            if ((size_t)(ke - k) == klen && strncasecmp(k, key, klen) == 0) {
                const char *v = eq + 1;
                while (*v == ' ') v++;
                size_t n = (size_t)(end - v);
                while (n && v[n - 1] == ' ') n--;
                if (n >= max) n = max - 1;
                memcpy(out, v, n);
                out[n] = 0;
                return;
            }
        }
        s = end;
    }
}

/* a path whose last part is not found as written: the entry of its folder that matches ignoring case */
static void match_case(char *path)
{
    FILE *f = fopen(path, "r");
    if (f) { fclose(f); return; }
    char *slash = strrchr(path, '/');
    const char *dir = ".";
    char *name = path;
    if (slash) { *slash = 0; dir = slash == path ? "/" : path; name = slash + 1; }
    DIR *d = opendir(dir);
    if (d) {
        struct dirent *e;
        while ((e = readdir(d)) != NULL)
            if (strcasecmp(e->d_name, name) == 0) { strcpy(name, e->d_name); break; }
        closedir(d);
    }
    if (slash) *slash = '/';
}

SQLRETURN SQL_API SQLDriverConnect(SQLHDBC dbc, SQLHWND hwnd, SQLCHAR *connIn, SQLSMALLINT connInLen,
                                   SQLCHAR *connOut, SQLSMALLINT connOutMax, SQLSMALLINT *connOutLen,
                                   SQLUSMALLINT completion)
{
    static SQLRETURN (SQL_API *real)(SQLHDBC, SQLHWND, SQLCHAR *, SQLSMALLINT, SQLCHAR *, SQLSMALLINT,
                                     SQLSMALLINT *, SQLUSMALLINT);
    if (!real) *(void **)&real = dlsym(RTLD_NEXT, "SQLDriverConnect");

    size_t n = connIn == NULL ? 0 : connInLen == SQL_NTS ? strlen((char *)connIn) : (size_t)connInLen;
    char *in = calloc(n + 1, 1);
    if (n) memcpy(in, connIn, n);
    char dbq[4096], dir[4096], path[8200];
    attr(in, "DBQ", dbq, sizeof dbq);
    attr(in, "DEFAULTDIR", dir, sizeof dir);
    if (!dbq[0]) {
        free(in);
        return real(dbc, hwnd, connIn, connInLen, connOut, connOutMax, connOutLen, completion);
    }
    int absolute = dbq[0] == '\\' || dbq[0] == '/' || (isalpha((unsigned char)dbq[0]) && dbq[1] == ':');
    if (!absolute && dir[0]) {
        size_t dl = strlen(dir);
        snprintf(path, sizeof path, "%s%s%s", dir, (dir[dl - 1] == '\\' || dir[dl - 1] == '/') ? "" : "/", dbq);
    } else {
        snprintf(path, sizeof path, "%s", dbq);
    }
    for (char *p = path; *p; p++) if (*p == '\\') *p = '/';
    match_case(path);

    /* the SQLite driver takes the first Database attribute: put this one before the caller's string */
    size_t len = strlen(path) + n + 16;
    char *conn = malloc(len);
    snprintf(conn, len, "Database=%s;%s", path, in);
    SQLRETURN rc = real(dbc, hwnd, (SQLCHAR *)conn, SQL_NTS, connOut, connOutMax, connOutLen, completion);
    free(conn);
    free(in);
    return rc;
}
