/*
 * Stand-in for FldPack.DLL, a Windows library that can't be had here: a small C shared library
 * built as FldPack.DLL, holding only the routines that Form1 calls. Strings come in as char
 * pointers (LPStr); a ByRef string is a char **. Every string handed back is malloc'd, and
 * Mono frees it.
 */
#include <stdint.h>
#include <stdlib.h>
#include <string.h>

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
        dlm[i] = strdup(*given[i] ? *given[i] : "");
    }
    return 0;
}
