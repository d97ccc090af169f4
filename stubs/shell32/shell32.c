/* Stand-in for the Windows shell (shell32.dll), for running under Mono.
   Mono finds no shell32.dll on Linux; it loads this library instead when it is built
   as libshell32.so next to the program (see shell32.targets). It opens and shows nothing:
   each call reports on stderr what it was asked for and returns success. */
#include <stdio.h>
#include <stdint.h>

/* SHELLEXECUTEINFO as 011_Shell/src/Shell.vb declares and marshals it (strings as ANSI). */
typedef struct {
    int32_t cbSize;
    int32_t fMask;
    void *hwnd;
    const char *lpVerb;
    const char *lpFile;
    const char *lpParameters;
    const char *lpDirectory;
    int32_t nShow;
    int32_t hInstApp;
    void *lpIDList;
    const char *lpClass;
    void *hkeyClass;
    int32_t dwHotKey;
    int32_t hIcon;
    void *hProcess;
} SHELLEXECUTEINFO;

int32_t ShellExecuteEx(SHELLEXECUTEINFO *sei)
{
    fprintf(stderr, "shell32 stand-in: ShellExecuteEx verb=%s file=%s\n", sei->lpVerb, sei->lpFile);
    /* Above 32 is the shell's success value. */
    sei->hInstApp = 33;
    return 1;
}

int32_t ShellExecuteA(int32_t hwnd, const char *lpOperation, const char *lpFile,
                      const char *lpParameters, const char *lpDirectory, int32_t nShowCmd)
{
    fprintf(stderr, "shell32 stand-in: ShellExecuteA verb=%s file=%s\n", lpOperation, lpFile);
    return 33;
}
