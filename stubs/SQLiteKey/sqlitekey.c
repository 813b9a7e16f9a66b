/* Stand-in for the encryption extension of SQLite (the program opens wssql.db3 with a password, for which
 * Mono.Data.Sqlite calls sqlite3_key). Debian's libsqlite3 has no such extension: this library takes the key
 * and leaves the file as it is; every other sqlite3_* function is Debian's libsqlite3, which this library
 * loads as its dependency (Mono finds them through it: Mono.Data.Sqlite.dll.config maps "sqlite3" here). */
typedef struct sqlite3 sqlite3;

__attribute__((visibility("default"))) int sqlite3_key(sqlite3 *db, const void *key, int len)
{
    (void)db; (void)key; (void)len;
    return 0; /* SQLITE_OK */
}
