/* Stand-in for the SOS database (a SQL Anywhere server) and its ODBC driver, loaded by unixODBC.
 * The database is a text file of accounts, one "name password" to a line, that the connection
 * string names with DBF=. Connecting checks UID and PWD against it. Statements understood:
 *   SET TEMPORARY OPTION name='value'  (CONNECTION_AUTHENTICATION must come before any other)
 *   CALL sp_addlogin(?, ?)             (adds the bound name and password to the file)
 * Only the calls that unixODBC and Mono's OdbcConnection and OdbcCommand make are implemented. */
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <sql.h>
#include <sqlext.h>

/* Every handle starts with its last error, so the diagnostics calls can read any of them. */
typedef struct { char state[6]; char message[512]; } Diag;
typedef struct { Diag diag; } Env;
typedef struct { Diag diag; char dbf[1024]; int authenticated; } Dbc;
typedef struct { SQLSMALLINT ctype; SQLPOINTER value; SQLLEN length; SQLLEN *indicator; } Param;
typedef struct { Diag diag; Dbc *dbc; char sql[4096]; Param params[2]; } Stmt;

static SQLRETURN fail(void *handle, const char *state, const char *message)
{
    Diag *diag = handle;
    snprintf(diag->state, sizeof diag->state, "%s", state);
    snprintf(diag->message, sizeof diag->message, "[SOS stand-in]%s", message);
    return SQL_ERROR;
}

static void copy_out(const char *text, SQLCHAR *out, SQLSMALLINT size, SQLSMALLINT *length)
{
    if (out && size > 0) snprintf((char *)out, size, "%s", text);
    if (length) *length = strlen(text);
}

/* The value of key in a connection string such as "DRIVER={x};DBF=f;UID=u;PWD=p", or "". */
static void conn_value(const char *conn, const char *key, char *out, size_t size)
{
    size_t keylen = strlen(key);
    const char *p = conn;
    out[0] = 0;
    while (*p) {
        while (*p == ';' || *p == ' ') p++;
        if (strncasecmp(p, key, keylen) == 0 && p[keylen] == '=') {
            const char *v = p + keylen + 1, *end = (*v == '{') ? strchr(++v, '}') : strchr(v, ';');
            size_t n = end ? (size_t)(end - v) : strlen(v);
            if (n >= size) n = size - 1;
            memcpy(out, v, n);
            out[n] = 0;
            return;
        }
        p = strchr(p, ';');
        if (!p) return;
    }
}

/* 1 if the accounts file holds name (in any case) with exactly this password (NULL: any), 0 if
 * not, -1 if the file can't be read. */
static int find_account(const char *dbf, const char *name, const char *password)
{
    char line[600], user[300], pass[300];
    int found = 0;
    FILE *f = fopen(dbf, "r");
    if (!f) return -1;
    while (!found && fgets(line, sizeof line, f)) {
        int n = sscanf(line, "%299s %299s", user, pass);
        if (n >= 1 && strcasecmp(user, name) == 0)
            found = !password || (n == 2 ? strcmp(pass, password) == 0 : *password == 0);
    }
    fclose(f);
    return found;
}

/* A bound string parameter as UTF-8; Mono binds strings as SQL_C_WCHAR (UTF-16). */
static void param_text(const Param *param, char *out, size_t size)
{
    SQLLEN length = param->indicator ? *param->indicator : param->length;
    size_t o = 0;
    if (param->ctype == SQL_C_WCHAR) {
        const SQLWCHAR *w = param->value;
        SQLLEN count = length == SQL_NTS ? -1 : length / (SQLLEN)sizeof(SQLWCHAR);
        for (SQLLEN i = 0; (count < 0 ? w[i] != 0 : i < count) && o + 4 < size; i++) {
            unsigned c = w[i];
            if (c < 0x80) out[o++] = c;
            else if (c < 0x800) { out[o++] = 0xC0 | c >> 6; out[o++] = 0x80 | (c & 0x3F); }
            else { out[o++] = 0xE0 | c >> 12; out[o++] = 0x80 | (c >> 6 & 0x3F); out[o++] = 0x80 | (c & 0x3F); }
        }
    } else {
        o = length == SQL_NTS ? strlen(param->value) : (size_t)length;
        if (o >= size) o = size - 1;
        memcpy(out, param->value, o);
    }
    out[o] = 0;
}

/* The rest of text after pattern, matched case-insensitively, where a space in the pattern matches
 * any run of white space (or none); NULL if text doesn't start with pattern. */
static const char *after(const char *text, const char *pattern)
{
    for (; *pattern; pattern++) {
        if (*pattern == ' ') { while (isspace((unsigned char)*text)) text++; continue; }
        if (tolower((unsigned char)*text++) != tolower((unsigned char)*pattern)) return NULL;
    }
    return text;
}

static SQLRETURN run(Stmt *stmt, const char *sql)
{
    const char *rest;
    char name[300], password[300];
    stmt->diag.state[0] = 0;
    if ((rest = after(sql, " SET TEMPORARY OPTION ")) && after(rest, "CONNECTION_AUTHENTICATION = '"))
        stmt->dbc->authenticated = 1;
    if (!stmt->dbc->authenticated)
        return fail(stmt, "28000", "Authentication violation: CONNECTION_AUTHENTICATION must be set before any other statement");
    if (rest) return strchr(rest, '=') ? SQL_SUCCESS : fail(stmt, "42000", "Syntax error in SET TEMPORARY OPTION");
    if ((rest = after(sql, " CALL sp_addlogin ( ? , ? ) ")) && !*rest) {
        if (!stmt->params[0].value || !stmt->params[1].value) return fail(stmt, "07002", "sp_addlogin needs a name and a password");
        param_text(&stmt->params[0], name, sizeof name);
        param_text(&stmt->params[1], password, sizeof password);
        if (!*name || strpbrk(name, " \t\r\n") || !*password || strpbrk(password, " \t\r\n"))
            return fail(stmt, "42000", "A login name and password may not be empty or contain spaces");
        int found = find_account(stmt->dbc->dbf, name, NULL);
        if (found) return fail(stmt, found < 0 ? "HY000" : "42000", found < 0 ? "The database file can't be read" : "The login name already exists");
        FILE *f = fopen(stmt->dbc->dbf, "a");
        if (!f) return fail(stmt, "HY000", "The database file can't be written");
        fprintf(f, "%s %s\n", name, password);
        fclose(f);
        return SQL_SUCCESS;
    }
    return fail(stmt, "42000", "Syntax error or statement not supported");
}

SQLRETURN SQL_API SQLAllocHandle(SQLSMALLINT type, SQLHANDLE input, SQLHANDLE *output)
{
    switch (type) {
    case SQL_HANDLE_ENV: *output = calloc(1, sizeof(Env)); break;
    case SQL_HANDLE_DBC: *output = calloc(1, sizeof(Dbc)); break;
    case SQL_HANDLE_STMT: *output = calloc(1, sizeof(Stmt)); ((Stmt *)*output)->dbc = input; break;
    default: return SQL_ERROR;
    }
    return *output ? SQL_SUCCESS : SQL_ERROR;
}

SQLRETURN SQL_API SQLFreeHandle(SQLSMALLINT type, SQLHANDLE handle)
{
    free(handle);
    return SQL_SUCCESS;
}

SQLRETURN SQL_API SQLSetEnvAttr(SQLHENV env, SQLINTEGER attribute, SQLPOINTER value, SQLINTEGER length)
{
    return SQL_SUCCESS;
}

SQLRETURN SQL_API SQLDriverConnect(SQLHDBC hdbc, SQLHWND window, SQLCHAR *in, SQLSMALLINT inlength,
                                   SQLCHAR *out, SQLSMALLINT outsize, SQLSMALLINT *outlength, SQLUSMALLINT completion)
{
    Dbc *dbc = hdbc;
    char conn[4096], uid[300], pwd[300];
    dbc->diag.state[0] = 0;
    snprintf(conn, sizeof conn, "%.*s", inlength == SQL_NTS ? (int)sizeof conn : inlength, (char *)in);
    conn_value(conn, "DBF", dbc->dbf, sizeof dbc->dbf);
    conn_value(conn, "UID", uid, sizeof uid);
    conn_value(conn, "PWD", pwd, sizeof pwd);
    switch (find_account(dbc->dbf, uid, pwd)) {
    case -1: return fail(dbc, "08001", "Database file not found (DBF)");
    case 0: return fail(dbc, "28000", "Invalid user ID or password");
    }
    dbc->authenticated = 0;
    copy_out(conn, out, outsize, outlength);
    return SQL_SUCCESS;
}

SQLRETURN SQL_API SQLDisconnect(SQLHDBC hdbc)
{
    return SQL_SUCCESS;
}

/* Keeps the statement's text. Called directly, not through SQLPrepare, which the driver manager
 * that loaded this library would answer in its place. */
static void keep_text(Stmt *stmt, SQLCHAR *text, SQLINTEGER length)
{
    snprintf(stmt->sql, sizeof stmt->sql, "%.*s", length == SQL_NTS ? (int)sizeof stmt->sql : (int)length, (char *)text);
}

SQLRETURN SQL_API SQLPrepare(SQLHSTMT hstmt, SQLCHAR *text, SQLINTEGER length)
{
    keep_text(hstmt, text, length);
    return SQL_SUCCESS;
}

SQLRETURN SQL_API SQLExecute(SQLHSTMT hstmt)
{
    return run(hstmt, ((Stmt *)hstmt)->sql);
}

SQLRETURN SQL_API SQLExecDirect(SQLHSTMT hstmt, SQLCHAR *text, SQLINTEGER length)
{
    keep_text(hstmt, text, length);
    return run(hstmt, ((Stmt *)hstmt)->sql);
}

SQLRETURN SQL_API SQLBindParameter(SQLHSTMT hstmt, SQLUSMALLINT number, SQLSMALLINT direction, SQLSMALLINT ctype,
                                   SQLSMALLINT sqltype, SQLULEN size, SQLSMALLINT digits, SQLPOINTER value,
                                   SQLLEN length, SQLLEN *indicator)
{
    Stmt *stmt = hstmt;
    if (number < 1 || number > 2) return fail(stmt, "07009", "Invalid parameter number");
    stmt->params[number - 1] = (Param){ctype, value, length, indicator};
    return SQL_SUCCESS;
}

SQLRETURN SQL_API SQLRowCount(SQLHSTMT hstmt, SQLLEN *count)
{
    *count = 0;
    return SQL_SUCCESS;
}

SQLRETURN SQL_API SQLNumResultCols(SQLHSTMT hstmt, SQLSMALLINT *count)
{
    *count = 0;
    return SQL_SUCCESS;
}

SQLRETURN SQL_API SQLSetStmtAttr(SQLHSTMT hstmt, SQLINTEGER attribute, SQLPOINTER value, SQLINTEGER length)
{
    return SQL_SUCCESS;
}

SQLRETURN SQL_API SQLMoreResults(SQLHSTMT hstmt)
{
    return SQL_NO_DATA;
}

SQLRETURN SQL_API SQLFreeStmt(SQLHSTMT hstmt, SQLUSMALLINT option)
{
    if (option == SQL_RESET_PARAMS) memset(((Stmt *)hstmt)->params, 0, sizeof ((Stmt *)hstmt)->params);
    return SQL_SUCCESS;
}

SQLRETURN SQL_API SQLGetDiagRec(SQLSMALLINT type, SQLHANDLE handle, SQLSMALLINT record, SQLCHAR *state,
                                SQLINTEGER *native, SQLCHAR *message, SQLSMALLINT size, SQLSMALLINT *length)
{
    Diag *diag = handle;
    if (record != 1 || !diag->state[0]) return SQL_NO_DATA;
    if (state) memcpy(state, diag->state, 6);
    if (native) *native = 0;
    copy_out(diag->message, message, size, length);
    return SQL_SUCCESS;
}

SQLRETURN SQL_API SQLGetDiagField(SQLSMALLINT type, SQLHANDLE handle, SQLSMALLINT record, SQLSMALLINT field,
                                  SQLPOINTER info, SQLSMALLINT size, SQLSMALLINT *length)
{
    if (record != 0 || field != SQL_DIAG_NUMBER) return SQL_NO_DATA;
    *(SQLINTEGER *)info = ((Diag *)handle)->state[0] ? 1 : 0;
    return SQL_SUCCESS;
}
