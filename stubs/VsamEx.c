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
#include <errno.h>
#include <math.h>
#include <sqlite3.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <unistd.h>

enum {
    VIS_OK = 0, VIS_NOT_FOUND = 1, VIS_ACCESS_DENIED = 3, VIS_BAD_HANDLE = 4, VIS_BAD_FORMAT = 5,
    VIS_BAD_FILE = 8, VIS_ALREADY_EXISTS = 9, VIS_DOS_ERROR = 13, VIS_DATA_VALIDITY_CHECK = 15
};
enum { READ_ONLY = 0, READ_ONLY_SHARED = 2 };
enum { XLOOKUP = 1, XNEXT = 2, XPREVIOUS = 4 };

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

/* An open dataset, and its position in key order: before the first key (at -1), after the last
 * (at 1), or at key (at 0). */
typedef struct dataset {
    int handle;
    sqlite3 *db;
    char *name;
    short mode;
    int at;
    char *key;
    struct dataset *next;
} dataset;

/* A field's value in a record, of the field's type; type 0 where the field is unset. */
typedef struct {
    char type;
    sqlite3_int64 i;
    double d;
    char *s;
} value;

/* A record handle's values, by field number from 1. */
typedef struct record {
    int handle;
    int n;
    value *v;
    struct record *next;
} record;

static dataset *datasets;
static int last_handle;
static record *records;
static int last_record;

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

/* Runs sql, with text bound to its first parameter; nonzero where it went through. */
static int run(sqlite3 *db, const char *sql, const char *text)
{
    sqlite3_stmt *st = prep(db, sql, text);
    int ok = sqlite3_step(st) == SQLITE_DONE;
    sqlite3_finalize(st);
    return ok;
}

static record *find_record(int handle)
{
    record *r = records;
    while (r && r->handle != handle)
        r = r->next;
    return r;
}

static record *new_record(void)
{
    record *r = calloc(1, sizeof *r);
    r->handle = ++last_record;
    r->next = records;
    records = r;
    return r;
}

/* Sets the value of field fldno in the record. */
static void set(record *r, int fldno, value v)
{
    if (fldno > r->n) {
        r->v = realloc(r->v, fldno * sizeof *r->v);
        memset(r->v + r->n, 0, (fldno - r->n) * sizeof *r->v);
        r->n = fldno;
    }
    free(r->v[fldno - 1].s);
    r->v[fldno - 1] = v;
}

/* The number of the dataset's field of that name, and its type in *type; 0 where there is none. */
static int field(dataset *d, const char *name, char *type)
{
    sqlite3_stmt *st = prep(d->db, "SELECT fldno, type FROM fields WHERE name = ?", name);
    int fldno = 0;
    if (sqlite3_step(st) == SQLITE_ROW) {
        fldno = sqlite3_column_int(st, 0);
        *type = (char)sqlite3_column_text(st, 1)[0];
    }
    sqlite3_finalize(st);
    return fldno;
}

/* Whether a field of that type holds a floating-point number: ! single, # double. */
static int real(char type)
{
    return type == '!' || type == '#';
}

/* Reads text as a value of v's type; zero where it is not one, or is out of the type's range. */
static int parse(value *v, const char *text)
{
    char *end;
    errno = 0;
    if (v->type == '$') {
        v->s = strdup(text);
        return 1;
    }
    if (real(v->type)) {
        v->d = v->type == '!' ? strtof(text, &end) : strtod(text, &end);
        return !*end && !errno && isfinite(v->d);
    }
    v->i = strtoll(text, &end, 10);
    sqlite3_int64 max = v->type == '%' ? INT16_MAX : v->type == '&' ? INT32_MAX : INT64_MAX;
    return !*end && !errno && v->i <= max && v->i >= -max - 1;
}

/* The value as the shortest text that reads back as the same value; empty where it is unset. */
static char *format(const value *v)
{
    char text[32] = "";
    if (v->type == '$')
        return strdup(v->s);
    if (real(v->type)) {
        for (int digits = 1; digits <= 17; digits++) {
            snprintf(text, sizeof text, "%.*g", digits, v->d);
            if (v->type == '!' ? strtof(text, NULL) == (float)v->d : strtod(text, NULL) == v->d)
                break;
        }
    } else if (v->type) {
        snprintf(text, sizeof text, "%lld", (long long)v->i);
    }
    return strdup(text);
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
    d->at = -1;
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
    free(d->key);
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

short VsamStoreFieldFromStringBSTR(int handle, int *rec, const char *name, short element, char **text)
{
    (void)element;
    dataset *d = find(handle);
    if (!d)
        return VIS_BAD_HANDLE;
    value v = { 0 };
    int fldno = field(d, name, &v.type);
    if (!fldno)
        return VIS_BAD_FORMAT;
    record *r = *rec ? find_record(*rec) : new_record();
    if (!r)
        return VIS_BAD_HANDLE;
    *rec = r->handle;
    if (!**text)
        return VIS_OK;
    if (!parse(&v, *text))
        return VIS_DATA_VALIDITY_CHECK;
    set(r, fldno, v);
    return VIS_OK;
}

short VsamPut(int handle, const char *key, int rec, short update_mode)
{
    (void)update_mode;
    dataset *d = find(handle);
    record *r = find_record(rec);
    if (!d || !r)
        return VIS_BAD_HANDLE;
    if (read_only(d))
        return VIS_ACCESS_DENIED;
    if (!*key)
        return VIS_BAD_FORMAT;
    sqlite3_exec(d->db, "BEGIN", NULL, NULL, NULL);
    int ok = run(d->db, "INSERT OR IGNORE INTO records VALUES(?)", key)
             && run(d->db, "DELETE FROM vals WHERE key = ?", key);
    for (int i = 0; ok && i < r->n; i++) {
        value *v = &r->v[i];
        if (!v->type)
            continue;
        sqlite3_stmt *st = prep(d->db, "INSERT INTO vals VALUES(?, ?, ?)", key);
        sqlite3_bind_int(st, 2, i + 1);
        if (v->type == '$')
            sqlite3_bind_text(st, 3, v->s, -1, SQLITE_TRANSIENT);
        else if (real(v->type))
            sqlite3_bind_double(st, 3, v->d);
        else
            sqlite3_bind_int64(st, 3, v->i);
        ok = sqlite3_step(st) == SQLITE_DONE;
        sqlite3_finalize(st);
    }
    sqlite3_exec(d->db, ok ? "COMMIT" : "ROLLBACK", NULL, NULL, NULL);
    return ok ? VIS_OK : VIS_DOS_ERROR;
}

short VsamFreeRec(int rec)
{
    record **p = &records;
    while (*p && (*p)->handle != rec)
        p = &(*p)->next;
    record *r = *p;
    if (!r)
        return VIS_BAD_HANDLE;
    *p = r->next;
    for (int i = 0; i < r->n; i++)
        free(r->v[i].s);
    free(r->v);
    free(r);
    return VIS_OK;
}

short VsamBOF(int handle, const char *index)
{
    (void)index;
    dataset *d = find(handle);
    if (!d)
        return VIS_BAD_HANDLE;
    d->at = -1;
    return VIS_OK;
}

short VsamEOF(int handle, const char *index)
{
    (void)index;
    dataset *d = find(handle);
    if (!d)
        return VIS_BAD_HANDLE;
    d->at = 1;
    return VIS_OK;
}

short VsamGetBSTR(int handle, const char *index, short options, const char *selector, char **secondary,
                  char **primary, int *rec)
{
    (void)index;
    dataset *d = find(handle);
    if (!d)
        return VIS_BAD_HANDLE;
    const char *sql;
    if (options & XLOOKUP)
        sql = "SELECT key FROM records WHERE key = ?1";
    else if (options & XNEXT)
        sql = "SELECT key FROM records WHERE ?2 < 0 OR ?2 = 0 AND key > ?1 ORDER BY key LIMIT 1";
    else if (options & XPREVIOUS)
        sql = "SELECT key FROM records WHERE ?2 > 0 OR ?2 = 0 AND key < ?1 ORDER BY key DESC LIMIT 1";
    else
        return VIS_BAD_FORMAT;
    sqlite3_stmt *st = prep(d->db, sql, options & XLOOKUP ? selector : d->key);
    sqlite3_bind_int(st, 2, d->at);
    if (sqlite3_step(st) != SQLITE_ROW) {
        sqlite3_finalize(st);
        return VIS_NOT_FOUND;
    }
    free(d->key);
    d->key = strdup((const char *)sqlite3_column_text(st, 0));
    d->at = 0;
    sqlite3_finalize(st);
    record *r = new_record();
    st = prep(d->db, "SELECT fldno, type, value FROM vals JOIN fields USING (fldno) WHERE key = ?", d->key);
    while (sqlite3_step(st) == SQLITE_ROW) {
        value v = { .type = (char)sqlite3_column_text(st, 1)[0] };
        if (v.type == '$')
            v.s = strdup((const char *)sqlite3_column_text(st, 2));
        else if (real(v.type))
            v.d = sqlite3_column_double(st, 2);
        else
            v.i = sqlite3_column_int64(st, 2);
        set(r, sqlite3_column_int(st, 0), v);
    }
    sqlite3_finalize(st);
    give(secondary, "");
    give(primary, d->key);
    *rec = r->handle;
    return VIS_OK;
}

short VsamFetchFieldAsStringBSTR(int handle, int rec, const char *name, short element, char **text)
{
    (void)element;
    dataset *d = find(handle);
    record *r = find_record(rec);
    if (!d || !r)
        return VIS_BAD_HANDLE;
    char type;
    int fldno = field(d, name, &type);
    if (!fldno)
        return VIS_BAD_FORMAT;
    free(*text);
    *text = fldno <= r->n ? format(&r->v[fldno - 1]) : strdup("");
    return VIS_OK;
}

short VsamDelete(int handle, const char *key)
{
    dataset *d = find(handle);
    if (!d)
        return VIS_BAD_HANDLE;
    if (read_only(d))
        return VIS_ACCESS_DENIED;
    if (!run(d->db, "DELETE FROM records WHERE key = ?", key))
        return VIS_DOS_ERROR;
    if (!sqlite3_changes(d->db))
        return VIS_NOT_FOUND;
    return run(d->db, "DELETE FROM vals WHERE key = ?", key) ? VIS_OK : VIS_DOS_ERROR;
}
