/* Stand-in for the Windows shell (shell32.dll), for running under Mono.
   Mono finds no shell32.dll on Linux; it loads this library instead when it is built
   as libshell32.so next to the program (see shell32.targets). It opens and shows nothing:
   each call reports on stderr what it was asked for and returns success. */
#include <stdio.h>
#include <stdint.h>

/* SHELLEXECUTEINFO as 011_Shell/src/Shell.vb declares and marshals it (strings as UTF-16). */
typedef struct {
    int32_t cbSize;
    int32_t fMask;
    void *hwnd;
    const uint16_t *lpVerb;
    const uint16_t *lpFile;
    const uint16_t *lpParameters;
    const uint16_t *lpDirectory;
    int32_t nShow;
    void *hInstApp;
    void *lpIDList;
    const uint16_t *lpClass;
    void *hkeyClass;
    int32_t dwHotKey;
    void *hIcon;
    void *hProcess;
} SHELLEXECUTEINFO;

/* Writes a UTF-16 string to stderr as UTF-8. */
static void put16(const uint16_t *s)
{
    for (; s && *s; s++) {
        if (*s < 0x80) {
            fputc(*s, stderr);
        } else if (*s < 0x800) {
            fputc(0xC0 | *s >> 6, stderr);
            fputc(0x80 | (*s & 0x3F), stderr);
        } else {
            fputc(0xE0 | *s >> 12, stderr);
            fputc(0x80 | (*s >> 6 & 0x3F), stderr);
            fputc(0x80 | (*s & 0x3F), stderr);
        }
    }
}

int32_t ShellExecuteExW(SHELLEXECUTEINFO *sei)
{
    fputs("shell32 stand-in: ShellExecuteEx verb=", stderr);
    put16(sei->lpVerb);
    fputs(" file=", stderr);
    put16(sei->lpFile);
    fputc('\n', stderr);
    /* Above 32 is the shell's success value. */
    sei->hInstApp = (void *)33;
    return 1;
}

/* Mono passes the strings of a VB Declare (ByVal String, marshalled by reference) as UTF-8,
   also where the Declare is Unicode. */
void *ShellExecuteW(void *hwnd, const char *lpOperation, const char *lpFile,
                    const char *lpParameters, const char *lpDirectory, int32_t nShowCmd)
{
    fprintf(stderr, "shell32 stand-in: ShellExecute verb=%s file=%s\n", lpOperation, lpFile);
    return (void *)33;
}
