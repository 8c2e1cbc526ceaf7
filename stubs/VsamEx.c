/*
 * Stand-in for VsamEx.dll, a Windows library that can't be had here: a small C shared library
 * built as VsamEx.dll, with Vsamex.dll a symlink to it, so that both names that the Declares use
 * load this one library. It holds only the routines that Form1 calls, under the entry names of
 * the Declares, and answers with the VIS_ codes of src/VsamExNet.vb. A dataset is one SQLite file
 * holding its group size, its field definitions and its records. Strings come in as char
 * pointers; a ByRef string is a char **, whose old string is freed and replaced by a malloc'd one
 * that Mono frees. It holds no licence logic and encrypts nothing.
 */
#define _GNU_SOURCE
#include <sqlite3.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <unistd.h>

enum {
    VIS_OK = 0, VIS_NOT_FOUND = 1, VIS_ACCESS_DENIED = 3, VIS_BAD_HANDLE = 4, VIS_BAD_FORMAT = 5,
    VIS_BAD_FILE = 8, VIS_ALREADY_EXISTS = 9, VIS_DOS_ERROR = 13
};
enum { READ_ONLY = 0, READ_ONLY_SHARED = 2 };

/* The description beside each VIS_ constant; 27 to 29 have none. */
static const char *const texts[] = {
    "Function completed successfully",
    "Record not found",
    "Attempt to rewrite record with primary key change",
    "Write attempt when file is read-only",
    "Bad file handle",
    "Bad argument to function",
    "Primary key not unique",
    "Bad rewrite attempt",
    "Bad file format, or attempt to open non-VBISAM file",
    "Attempt to create a dataset that already exists",
    "Not enough room left to expand a VBISAM file",
    "Either the disk is full or the user has reached the disk quota",
    "Not enough room in memory for requested allocation",
    "Unusual file system error...consult a _doserrno value",
    "Disk read error",
    "Data validity check. Optionally functions.",
    "An invalid alternate key value occurred.",
    "The sequence of calls to perform a task occurred in error.",
    "Out of file handles.",
    "File is locked or locked record is locked",
    "Invalid Encryption password",
    "Not implemented in this product",
    "An operation was interupted",
    "Incorrect Encryption Key provided",
    "Attempt to fetch an unset field value as a non-String variable",
    "Attempt to open VBISAM file created with an incompatible version.",
    "Not enough space in current group for record insert, but no new groups available.",
    NULL, NULL, NULL,
    "Network is not ready for network operations.",
    "Host not available.",
    "Socket error.",
    "connect() failed",
    "Timeout",
    "Connection is refused",
    "Exceeded maximum number of network connections.",
};

static const char schema[] =
    "CREATE TABLE dataset(grp_size INTEGER);"
    "CREATE TABLE fields(fldno INTEGER PRIMARY KEY, name TEXT UNIQUE, type TEXT, dimension INTEGER,"
    " is_index INTEGER, width INTEGER, just TEXT);"
    "CREATE TABLE records(key TEXT PRIMARY KEY);"
    "CREATE TABLE vals(key TEXT, fldno INTEGER, value, PRIMARY KEY(key, fldno));";

/* An open dataset. */
typedef struct dataset {
    int handle;
    sqlite3 *db;
    char *name;
    short mode;
    struct dataset *next;
} dataset;

static dataset *datasets;
static int last_handle;

static dataset *find(int handle)
{
    dataset *d = datasets;
    while (d && d->handle != handle)
        d = d->next;
    return d;
}

static int read_only(const dataset *d)
{
    return d->mode == READ_ONLY || d->mode == READ_ONLY_SHARED;
}

/* Hands a new copy of s back through a ByRef string. */
static void give(char **out, const char *s)
{
    free(*out);
    *out = strdup(s);
}

/* Prepares sql, with text bound to its first parameter where it has one. */
static sqlite3_stmt *prep(sqlite3 *db, const char *sql, const char *text)
{
    sqlite3_stmt *st = NULL;
    sqlite3_prepare_v2(db, sql, -1, &st, NULL);
    if (st && text)
        sqlite3_bind_text(st, 1, text, -1, SQLITE_TRANSIENT);
    return st;
}

/* Opens the dataset file in *db: VIS_NOT_FOUND where there is none, VIS_BAD_FILE where it is
 * not a dataset. */
static short open_file(const char *name, sqlite3 **db)
{
    if (access(name, F_OK))
        return VIS_NOT_FOUND;
    if (sqlite3_open_v2(name, db, SQLITE_OPEN_READWRITE, NULL) != SQLITE_OK)
        return VIS_BAD_FILE;
    sqlite3_stmt *st = prep(*db, "SELECT grp_size FROM dataset", NULL);
    int ok = st && sqlite3_step(st) == SQLITE_ROW;
    sqlite3_finalize(st);
    return ok ? VIS_OK : VIS_BAD_FILE;
}

short VsamCreate(const char *name, int group_size, const char *encrypt_key)
{
    (void)encrypt_key;
    sqlite3 *db;
    if (!*name)
        return VIS_BAD_FORMAT;
    if (!access(name, F_OK))
        return VIS_ALREADY_EXISTS;
    if (sqlite3_open_v2(name, &db, SQLITE_OPEN_READWRITE | SQLITE_OPEN_CREATE, NULL) != SQLITE_OK) {
        sqlite3_close(db);
        return VIS_DOS_ERROR;
    }
    int ok = sqlite3_exec(db, schema, NULL, NULL, NULL) == SQLITE_OK;
    sqlite3_stmt *st = prep(db, "INSERT INTO dataset VALUES(?)", NULL);
    sqlite3_bind_int(st, 1, group_size);
    ok = ok && sqlite3_step(st) == SQLITE_DONE;
    sqlite3_finalize(st);
    sqlite3_close(db);
    if (!ok)
        unlink(name);
    return ok ? VIS_OK : VIS_DOS_ERROR;
}

short VsamOpen(const char *name, short mode, int *handle, const char *licence_key, const char *encrypt_key)
{
    (void)licence_key, (void)encrypt_key;
    sqlite3 *db = NULL;
    short rc = open_file(name, &db);
    if (rc) {
        sqlite3_close(db);
        return rc;
    }
    dataset *d = calloc(1, sizeof *d);
    d->handle = ++last_handle;
    d->db = db;
    d->name = strdup(name);
    d->mode = mode;
    d->next = datasets;
    datasets = d;
    *handle = d->handle;
    return VIS_OK;
}

short VsamAddField(int handle, const char *name, const char *type, short dimension, int is_index, short width,
                   const char *just, short *fldno)
{
    dataset *d = find(handle);
    if (!d)
        return VIS_BAD_HANDLE;
    if (read_only(d))
        return VIS_ACCESS_DENIED;
    if (strlen(type) != 1 || !strchr("$%&!#@", type[0]))
        return VIS_BAD_FORMAT;
    sqlite3_stmt *st = prep(d->db, "INSERT INTO fields(name, type, dimension, is_index, width, just)"
                                   " VALUES(?, ?, ?, ?, ?, ?)", name);
    sqlite3_bind_text(st, 2, type, -1, SQLITE_TRANSIENT);
    sqlite3_bind_int(st, 3, dimension);
    sqlite3_bind_int(st, 4, is_index != 0);
    sqlite3_bind_int(st, 5, width);
    sqlite3_bind_text(st, 6, just, -1, SQLITE_TRANSIENT);
    int ok = sqlite3_step(st) == SQLITE_DONE;
    sqlite3_finalize(st);
    if (!ok)
        return VIS_BAD_FORMAT;
    *fldno = (short)sqlite3_last_insert_rowid(d->db);
    return VIS_OK;
}

short VsamClose(int handle)
{
    dataset **p = &datasets;
    while (*p && (*p)->handle != handle)
        p = &(*p)->next;
    dataset *d = *p;
    if (!d)
        return VIS_BAD_HANDLE;
    *p = d->next;
    sqlite3_close(d->db);
    free(d->name);
    free(d);
    return VIS_OK;
}

short VsamKill(const char *name)
{
    sqlite3 *db = NULL;
    short rc = open_file(name, &db);
    sqlite3_close(db);
    if (rc)
        return rc;
    return unlink(name) ? VIS_DOS_ERROR : VIS_OK;
}

short VsamReturnCodeExBSTR(short code, char **text)
{
    int known = code >= 0 && code < (int)(sizeof texts / sizeof *texts) && texts[code];
    give(text, known ? texts[code] : "");
    return known ? VIS_OK : VIS_BAD_FORMAT;
}

short VsamCbExBSTR(int handle, char **text)
{
    dataset *d = find(handle);
    if (!d)
        return VIS_BAD_HANDLE;
    char *cb;
    size_t len;
    FILE *f = open_memstream(&cb, &len);
    sqlite3_stmt *st = prep(d->db, "SELECT grp_size, (SELECT count(*) FROM records) FROM dataset", NULL);
    sqlite3_step(st);
    fprintf(f, "File: %s\r\nAccess mode: %d\r\nGroup size: %d\r\nRecords: %d\r\n", d->name, d->mode,
            sqlite3_column_int(st, 0), sqlite3_column_int(st, 1));
    sqlite3_finalize(st);
    st = prep(d->db, "SELECT fldno, name, type, width, just FROM fields ORDER BY fldno", NULL);
    while (sqlite3_step(st) == SQLITE_ROW)
        fprintf(f, "Field %d: %s %s %d %s\r\n", sqlite3_column_int(st, 0), sqlite3_column_text(st, 1),
                sqlite3_column_text(st, 2), sqlite3_column_int(st, 3), sqlite3_column_text(st, 4));
    sqlite3_finalize(st);
    fclose(f);
    free(*text);
    *text = cb;
    return VIS_OK;
}
