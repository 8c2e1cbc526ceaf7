/*
 * Stand-in for FldPack.DLL, a Windows library that can't be had here: a small C shared library
 * built as FldPack.DLL, holding only the routines that Form1 calls. Strings come in as char
 * pointers (LPStr); a ByRef string is a char **. Every string handed back is malloc'd, and
 * Mono frees it.
 */
#include <stdint.h>
#include <stdlib.h>
#include <string.h>

/* The elements of one level of a string, each a malloc'd copy. An empty string holds none. */
typedef struct {
    size_t n;
    char **e;
} list;

enum op { REPLACE, INSERT, DELETE, EXTRACT };

/* Attribute, value and subvalue delimiters, as P_SET_DLMS keeps them. */
static char *dlm[3];

/* The library's licence password. This stand-in holds no licence logic and refuses every
 * password. */
int64_t FP_Password(char **password)
{
    (void)password;
    return 0;
}

int64_t P_SET_DLMS(char **am, char **vm, char **svm)
{
    char **given[3] = { am, vm, svm };
    for (int i = 0; i < 3; i++) {
        free(dlm[i]);
        dlm[i] = strdup(*given[i]);
    }
    return 0;
}

static void drop(list *l)
{
    for (size_t i = 0; i < l->n; i++)
        free(l->e[i]);
    free(l->e);
}

static list split(const char *s, const char *d)
{
    list l = { 0, NULL };
    size_t dl = strlen(d);
    if (*s == '\0')
        return l;
    for (;;) {
        const char *end = dl ? strstr(s, d) : NULL;
        l.e = realloc(l.e, (l.n + 1) * sizeof *l.e);
        l.e[l.n++] = end ? strndup(s, (size_t)(end - s)) : strdup(s);
        if (!end)
            return l;
        s = end + dl;
    }
}

/* Joins the elements with the delimiter into a new string, and frees the list. */
static char *join(list *l, const char *d)
{
    size_t dl = strlen(d), len = 0;
    for (size_t i = 0; i < l->n; i++)
        len += strlen(l->e[i]) + dl;
    char *out = malloc(len + 1), *p = out;
    for (size_t i = 0; i < l->n; i++) {
        if (i) {
            memcpy(p, d, dl);
            p += dl;
        }
        size_t el = strlen(l->e[i]);
        memcpy(p, l->e[i], el);
        p += el;
    }
    *p = '\0';
    drop(l);
    return out;
}

/* Puts s into the list before index at, from 0. */
static void put(list *l, size_t at, char *s)
{
    l->e = realloc(l->e, (l->n + 1) * sizeof *l->e);
    memmove(l->e + at + 1, l->e + at, (l->n - at) * sizeof *l->e);
    l->e[at] = s;
    l->n++;
}

/* Pads the list with empty elements up to n elements. */
static void pad(list *l, size_t n)
{
    while (l->n < n)
        put(l, l->n, strdup(""));
}

/* Applies op to s at pos[level], going a level down while level is below last. Gives a new
 * string: s edited or, for EXTRACT, the element found. */
static char *edit(const char *s, enum op op, const int64_t *pos, int level, int last, const char *data)
{
    list l = split(s, dlm[level]);
    size_t p = pos[level] == -1 ? l.n + 1 : (size_t)pos[level];
    char *out;
    if (p > l.n && (op == EXTRACT || op == DELETE)) {
        drop(&l);
        return strdup(op == EXTRACT ? "" : s);
    }
    if (level < last) {
        pad(&l, p);
        out = edit(l.e[p - 1], op, pos, level + 1, last, data);
        if (op == EXTRACT) {
            drop(&l);
            return out;
        }
        free(l.e[p - 1]);
        l.e[p - 1] = out;
    } else if (op == EXTRACT) {
        out = strdup(l.e[p - 1]);
        drop(&l);
        return out;
    } else if (op == DELETE) {
        free(l.e[p - 1]);
        memmove(l.e + p - 1, l.e + p, (l.n - p) * sizeof *l.e);
        l.n--;
    } else if (op == INSERT) {
        pad(&l, p - 1);
        put(&l, p - 1, strdup(data));
    } else {
        pad(&l, p);
        free(l.e[p - 1]);
        l.e[p - 1] = strdup(data);
    }
    return join(&l, dlm[level]);
}

/* Value 0 means the whole attribute, subvalue 0 the whole value. -1 as the last position means
 * after the last element, for REPLACE and INSERT; any other position below 1 finds nothing. */
static char *run(enum op op, const char *s, const int64_t *am, const int64_t *vm, const int64_t *svm, const char *data)
{
    int64_t pos[3] = { *am, *vm, *svm };
    int last = *vm == 0 ? 0 : *svm == 0 ? 1 : 2;
    for (int i = 0; i <= last; i++)
        if (pos[i] < 1 && !(i == last && pos[i] == -1 && (op == REPLACE || op == INSERT)))
            return strdup(op == EXTRACT ? "" : s);
    return edit(s, op, pos, 0, last, data);
}

char *P_REPLACE(char **source, int64_t *am, int64_t *vm, int64_t *svm, char **data)
{
    return run(REPLACE, *source, am, vm, svm, *data);
}

char *P_INSERT(char **source, int64_t *am, int64_t *vm, int64_t *svm, char **data)
{
    return run(INSERT, *source, am, vm, svm, *data);
}

char *P_DELETE(char **source, int64_t *am, int64_t *vm, int64_t *svm)
{
    return run(DELETE, *source, am, vm, svm, NULL);
}

char *P_EXTRACT(char **source, int64_t *am, int64_t *vm, int64_t *svm)
{
    return run(EXTRACT, *source, am, vm, svm, NULL);
}
