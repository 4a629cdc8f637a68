/* Stand-in for the Windows shell (shell32.dll) and user32, which are not to be had here.
   Built as libshell32.so and libuser32.so. ShellExecuteEx prints the verb and the file it was
   given and succeeds; ExtractAssociatedIconA gives no icon; DestroyIcon succeeds. */
#include <stdio.h>
#include <stdint.h>

typedef struct {
    uint32_t cbSize;
    uint32_t fMask;
    void *hwnd;
    const char *lpVerb;
    const char *lpFile;
} SHELLEXECUTEINFO;

int ShellExecuteEx(SHELLEXECUTEINFO *info)
{
    printf("ShellExecuteEx %s %s\n", info->lpVerb, info->lpFile);
    fflush(stdout);
    return 1;
}

void *ExtractAssociatedIconA(void *hInst, const char *iconPath, int *iconIndex)
{
    return NULL;
}

int DestroyIcon(void *icon)
{
    return 1;
}
