/*
 * Stand-in for Microsoft SQL Server: a small ODBC driver, registered in odbcinst.ini under the
 * name "SQL Server", that hands every ODBC call to MariaDB's ODBC driver (REAL_DRIVER, opened by
 * its full path) and so to the local MariaDB server. It changes only what MariaDB would refuse or
 * answer wrongly:
 *   on connect: Server=host,port becomes host and port; Trusted_Connection=Yes signs in as the
 *               local OS account through MariaDB's socket; the session runs with sql_mode MSSQL
 *               ([bracket] names);
 *   statements: TOP n becomes LIMIT n at the end, 'True'/'False' become 1/0,
 *               Format(x,'dd-MM-yyyy') becomes DATE_FORMAT(x,'%d-%m-%Y'), and
 *               INFORMATION_SCHEMA views are limited to the current database, as on SQL Server.
 * Only the ANSI entry points are exported; unixODBC converts the wide calls Mono makes to
 * Latin-1, so the session talks Latin-1 too.
 */
#include <ctype.h>
#include <dlfcn.h>
#include <pwd.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <unistd.h>
#include <sql.h>
#include <sqlext.h>

#ifndef REAL_DRIVER
#define REAL_DRIVER "/usr/lib/x86_64-linux-gnu/odbc/libmaodbc.so"
#endif

static void *real(const char *name)
{
    static void *lib;
    if (!lib)
        lib = dlopen(REAL_DRIVER, RTLD_NOW | RTLD_LOCAL);
    return lib ? dlsym(lib, name) : NULL;
}

#define FWD(name, params, args)                                  \
    SQLRETURN SQL_API name params                                \
    {                                                            \
        static SQLRETURN (*f) params;                            \
        if (!f)                                                  \
            f = (SQLRETURN (*) params) real(#name);              \
        return f ? f args : SQL_ERROR;                           \
    }

FWD(SQLAllocHandle, (SQLSMALLINT t, SQLHANDLE in, SQLHANDLE *out), (t, in, out))
FWD(SQLFreeHandle, (SQLSMALLINT t, SQLHANDLE h), (t, h))
FWD(SQLFreeStmt, (SQLHSTMT s, SQLUSMALLINT o), (s, o))
FWD(SQLSetEnvAttr, (SQLHENV e, SQLINTEGER a, SQLPOINTER v, SQLINTEGER l), (e, a, v, l))
FWD(SQLGetEnvAttr, (SQLHENV e, SQLINTEGER a, SQLPOINTER v, SQLINTEGER l, SQLINTEGER *o), (e, a, v, l, o))
FWD(SQLSetConnectAttr, (SQLHDBC c, SQLINTEGER a, SQLPOINTER v, SQLINTEGER l), (c, a, v, l))
FWD(SQLGetConnectAttr, (SQLHDBC c, SQLINTEGER a, SQLPOINTER v, SQLINTEGER l, SQLINTEGER *o), (c, a, v, l, o))
FWD(SQLSetStmtAttr, (SQLHSTMT s, SQLINTEGER a, SQLPOINTER v, SQLINTEGER l), (s, a, v, l))
FWD(SQLGetStmtAttr, (SQLHSTMT s, SQLINTEGER a, SQLPOINTER v, SQLINTEGER l, SQLINTEGER *o), (s, a, v, l, o))
FWD(SQLDisconnect, (SQLHDBC c), (c))
FWD(SQLGetInfo, (SQLHDBC c, SQLUSMALLINT t, SQLPOINTER v, SQLSMALLINT l, SQLSMALLINT *o), (c, t, v, l, o))
FWD(SQLGetTypeInfo, (SQLHSTMT s, SQLSMALLINT t), (s, t))
FWD(SQLExecute, (SQLHSTMT s), (s))
FWD(SQLBindParameter, (SQLHSTMT s, SQLUSMALLINT n, SQLSMALLINT io, SQLSMALLINT ct, SQLSMALLINT st, SQLULEN size, SQLSMALLINT dd, SQLPOINTER v, SQLLEN l, SQLLEN *ind), (s, n, io, ct, st, size, dd, v, l, ind))
FWD(SQLNumParams, (SQLHSTMT s, SQLSMALLINT *n), (s, n))
FWD(SQLDescribeParam, (SQLHSTMT s, SQLUSMALLINT n, SQLSMALLINT *t, SQLULEN *size, SQLSMALLINT *dd, SQLSMALLINT *nul), (s, n, t, size, dd, nul))
FWD(SQLNumResultCols, (SQLHSTMT s, SQLSMALLINT *n), (s, n))
FWD(SQLDescribeCol, (SQLHSTMT s, SQLUSMALLINT n, SQLCHAR *name, SQLSMALLINT l, SQLSMALLINT *nl, SQLSMALLINT *t, SQLULEN *size, SQLSMALLINT *dd, SQLSMALLINT *nul), (s, n, name, l, nl, t, size, dd, nul))
FWD(SQLColAttribute, (SQLHSTMT s, SQLUSMALLINT n, SQLUSMALLINT id, SQLPOINTER c, SQLSMALLINT l, SQLSMALLINT *o, SQLLEN *num), (s, n, id, c, l, o, num))
FWD(SQLBindCol, (SQLHSTMT s, SQLUSMALLINT n, SQLSMALLINT t, SQLPOINTER v, SQLLEN l, SQLLEN *ind), (s, n, t, v, l, ind))
FWD(SQLFetch, (SQLHSTMT s), (s))
FWD(SQLFetchScroll, (SQLHSTMT s, SQLSMALLINT o, SQLLEN off), (s, o, off))
FWD(SQLGetData, (SQLHSTMT s, SQLUSMALLINT n, SQLSMALLINT t, SQLPOINTER v, SQLLEN l, SQLLEN *ind), (s, n, t, v, l, ind))
FWD(SQLRowCount, (SQLHSTMT s, SQLLEN *n), (s, n))
FWD(SQLMoreResults, (SQLHSTMT s), (s))
FWD(SQLCloseCursor, (SQLHSTMT s), (s))
FWD(SQLCancel, (SQLHSTMT s), (s))
FWD(SQLEndTran, (SQLSMALLINT t, SQLHANDLE h, SQLSMALLINT c), (t, h, c))
FWD(SQLGetDiagRec, (SQLSMALLINT t, SQLHANDLE h, SQLSMALLINT r, SQLCHAR *st, SQLINTEGER *n, SQLCHAR *m, SQLSMALLINT l, SQLSMALLINT *o), (t, h, r, st, n, m, l, o))
FWD(SQLGetDiagField, (SQLSMALLINT t, SQLHANDLE h, SQLSMALLINT r, SQLSMALLINT id, SQLPOINTER v, SQLSMALLINT l, SQLSMALLINT *o), (t, h, r, id, v, l, o))
FWD(SQLTables, (SQLHSTMT s, SQLCHAR *c, SQLSMALLINT cl, SQLCHAR *sc, SQLSMALLINT sl, SQLCHAR *tn, SQLSMALLINT tl, SQLCHAR *tt, SQLSMALLINT ttl), (s, c, cl, sc, sl, tn, tl, tt, ttl))
FWD(SQLColumns, (SQLHSTMT s, SQLCHAR *c, SQLSMALLINT cl, SQLCHAR *sc, SQLSMALLINT sl, SQLCHAR *tn, SQLSMALLINT tl, SQLCHAR *cn, SQLSMALLINT cnl), (s, c, cl, sc, sl, tn, tl, cn, cnl))

/* The value of KEY in a connection string such as "Driver={SQL Server};Server=a,1433;...". */
static void conn_value(const char *conn, const char *key, char *out, size_t size)
{
    size_t klen = strlen(key);
    const char *p = conn;
    out[0] = 0;
    while (*p) {
        while (*p == ';' || *p == ' ')
            p++;
        if (!strncasecmp(p, key, klen) && p[klen] == '=') {
            const char *v = p + klen + 1, *end;
            if (*v == '{') {
                end = strchr(++v, '}');
            } else {
                end = strchr(v, ';');
            }
            if (!end)
                end = v + strlen(v);
            snprintf(out, size, "%.*s", (int)(end - v), v);
            return;
        }
        p = strchr(p, ';');
        if (!p)
            return;
    }
}

SQLRETURN SQL_API SQLDriverConnect(SQLHDBC c, SQLHWND w, SQLCHAR *in, SQLSMALLINT inl, SQLCHAR *out,
                                   SQLSMALLINT outl, SQLSMALLINT *outn, SQLUSMALLINT completion)
{
    static SQLRETURN (*f)(SQLHDBC, SQLHWND, SQLCHAR *, SQLSMALLINT, SQLCHAR *, SQLSMALLINT, SQLSMALLINT *, SQLUSMALLINT);
    char conn[2048], server[256], database[256], uid[256], pwd[256], trusted[16], mine[2048];
    char *port;
    snprintf(conn, sizeof conn, "%.*s", inl == SQL_NTS ? (int)strlen((char *)in) : inl, (char *)in);
    conn_value(conn, "Server", server, sizeof server);
    conn_value(conn, "Database", database, sizeof database);
    conn_value(conn, "Uid", uid, sizeof uid);
    conn_value(conn, "Pwd", pwd, sizeof pwd);
    conn_value(conn, "Trusted_Connection", trusted, sizeof trusted);
    port = strchr(server, ',');
    if (port)
        *port++ = 0;
    if (!strcasecmp(trusted, "Yes")) {
        struct passwd *me = getpwuid(getuid());
        snprintf(mine, sizeof mine, "SERVER=localhost;SOCKET=/run/mysqld/mysqld.sock;UID=%s;", me ? me->pw_name : "root");
    } else {
        snprintf(mine, sizeof mine, "SERVER=%s;PORT=%s;UID=%s;PWD={%s};", server, port ? port : "3306", uid, pwd);
    }
    snprintf(mine + strlen(mine), sizeof mine - strlen(mine),
             "DATABASE=%s;OPTION=3;CHARSET=latin1;InitStmt={SET SESSION sql_mode='MSSQL'}", database);
    if (!f)
        f = real("SQLDriverConnect");
    return f ? f(c, w, (SQLCHAR *)mine, SQL_NTS, out, outl, outn, SQL_DRIVER_NOPROMPT) : SQL_ERROR;
}

static int word_at(const char *s, const char *start, const char *word)
{
    size_t n = strlen(word);
    return !strncasecmp(s, word, n) && (s == start || !(isalnum((unsigned char)s[-1]) || s[-1] == '_' || s[-1] == '.'))
           && !(isalnum((unsigned char)s[n]) || s[n] == '_');
}

/* The T-SQL the program sends, turned into what MariaDB runs. The caller frees the result. */
static char *rewrite(const char *in, SQLINTEGER len)
{
    size_t n = len == SQL_NTS ? strlen(in) : (size_t)len;
    char *sql = strndup(in, n), *out = malloc(n * 4 + 1024), *o = out;
    const char *p = sql, *last_word = "";
    long limit = -1;
    int in_format = 0;
    while (*p) {
        if (*p == '\'') {
            const char *q = p + 1;
            while (*q && !(*q == '\'' && q[1] != '\''))
                q += (*q == '\'') ? 2 : 1;
            size_t lit = (size_t)(q - p - 1);
            if (lit == 4 && !strncasecmp(p + 1, "True", 4))
                *o++ = '1';
            else if (lit == 5 && !strncasecmp(p + 1, "False", 5))
                *o++ = '0';
            else if (in_format && lit == 10 && !strncmp(p + 1, "dd-MM-yyyy", 10))
                o += sprintf(o, "'%%d-%%m-%%Y'");
            else {
                size_t copy = *q ? lit + 2 : lit + 1;
                memcpy(o, p, copy);
                o += copy;
            }
            in_format = 0;
            p = *q ? q + 1 : q;
            continue;
        }
        if ((*last_word == 's' || *last_word == 'd') && word_at(p, sql, "TOP")) {
            char *end;
            long v = strtol(p + 3, &end, 10);
            if (end != p + 3) {
                limit = v;
                p = end;
                continue;
            }
        }
        if (word_at(p, sql, "SELECT"))
            last_word = "s";
        else if (word_at(p, sql, "DISTINCT"))
            last_word = last_word[0] == 's' ? "d" : "";
        else if (isalpha((unsigned char)*p) && (p == sql || !isalnum((unsigned char)p[-1])))
            last_word = "";
        if (word_at(p, sql, "Format") && p[6] == '(') {
            o += sprintf(o, "DATE_FORMAT(");
            p += 7;
            in_format = 1;
            continue;
        }
        if (word_at(p, sql, "INFORMATION_SCHEMA") && p[18] == '.') {
            const char *v = p + 19, *e = v;
            while (isalnum((unsigned char)*e) || *e == '_')
                e++;
            o += sprintf(o, "(SELECT * FROM information_schema.%.*s WHERE TABLE_SCHEMA = DATABASE()) AS `%.*s`",
                         (int)(e - v), v, (int)(e - v), v);
            p = e;
            continue;
        }
        *o++ = *p++;
    }
    while (o > out && (o[-1] == ';' || isspace((unsigned char)o[-1])))
        o--;
    *o = 0;
    if (limit >= 0)
        sprintf(o, " LIMIT %ld", limit);
    free(sql);
    return out;
}

SQLRETURN SQL_API SQLExecDirect(SQLHSTMT s, SQLCHAR *text, SQLINTEGER len)
{
    static SQLRETURN (*f)(SQLHSTMT, SQLCHAR *, SQLINTEGER);
    char *sql = rewrite((char *)text, len);
    SQLRETURN r;
    if (!f)
        f = real("SQLExecDirect");
    r = f ? f(s, (SQLCHAR *)sql, SQL_NTS) : SQL_ERROR;
    free(sql);
    return r;
}

SQLRETURN SQL_API SQLPrepare(SQLHSTMT s, SQLCHAR *text, SQLINTEGER len)
{
    static SQLRETURN (*f)(SQLHSTMT, SQLCHAR *, SQLINTEGER);
    char *sql = rewrite((char *)text, len);
    SQLRETURN r;
    if (!f)
        f = real("SQLPrepare");
    r = f ? f(s, (SQLCHAR *)sql, SQL_NTS) : SQL_ERROR;
    free(sql);
    return r;
}
