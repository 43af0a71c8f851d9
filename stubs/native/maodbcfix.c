/* Stand-in fix for Debian 12's MariaDB Connector/ODBC 3.1.15 (odbc-mariadb, libmaodbc.so): for
 * SQLGetData into SQL_C_WCHAR it writes the whole UTF-16 text and its NUL terminator but returns
 * too short a length for some Japanese text ('総務部' gives 4 bytes for 6), and Mono's
 * System.Data.Odbc, which trusts that length, drops the last characters.
 * unixODBC loads this library as the driver (app/odbcinst.ini, written by the build). It needs
 * libmaodbc.so, so every other ODBC function the driver manager looks up is the real driver's; its
 * only own export is SQLGetData, which calls the real one and then, on SQL_SUCCESS, raises the
 * length of SQL_C_WCHAR data to where the terminator lies when that is inside the buffer. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <stddef.h>

typedef short SQLRETURN;
typedef unsigned short SQLUSMALLINT;
typedef short SQLSMALLINT;
typedef long SQLLEN;
typedef void *SQLPOINTER;
typedef void *SQLHSTMT;

#define SQL_SUCCESS 0
#define SQL_ERROR (-1)
#define SQL_C_WCHAR (-8)

typedef SQLRETURN (*GetDataFn)(SQLHSTMT, SQLUSMALLINT, SQLSMALLINT, SQLPOINTER, SQLLEN, SQLLEN *);

__attribute__((visibility("default")))
SQLRETURN SQLGetData(SQLHSTMT stmt, SQLUSMALLINT column, SQLSMALLINT type, SQLPOINTER value,
                     SQLLEN size, SQLLEN *ind)
{
    static GetDataFn real;
    if (!real && !(real = (GetDataFn)dlsym(RTLD_NEXT, "SQLGetData")))
        return SQL_ERROR;
    SQLRETURN ret = real(stmt, column, type, value, size, ind);
    if (ret == SQL_SUCCESS && type == SQL_C_WCHAR && value && ind && *ind >= 0) {
        const unsigned char *p = value;
        SQLLEN n = 0;
        while (n + 1 < size && (p[n] | p[n + 1]))
            n += 2;
        if (n + 1 < size && n > *ind)
            *ind = n;
    }
    return ret;
}
