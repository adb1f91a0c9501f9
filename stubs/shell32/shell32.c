/* Stand-in for Windows' shell32.dll under Mono: ShellExecuteA "opens" a file with xdg-open where
 * it exists, otherwise writes the request to stderr. Returns 42 (success, as above 32) for an
 * existing file, 2 (file not found) when it is missing. Mapped in by EliminateDuplicatesProp.dll.config. */
#include <spawn.h>
#include <stdio.h>
#include <string.h>
#include <unistd.h>

extern char **environ;

int ShellExecuteA(int hwnd, const char *operation, const char *file, const char *parameters,
                  const char *directory, int showCmd)
{
    char path[4096];
    size_t length;

    snprintf(path, sizeof path, "%s", file ? file : "");
    length = strlen(path);
    if (length >= 2 && path[0] == '"' && path[length - 1] == '"') {
        memmove(path, path + 1, length - 2);
        path[length - 2] = '\0';
    }
    if (access(path, F_OK) != 0)
        return 2;
    if (access("/usr/bin/xdg-open", X_OK) == 0) {
        pid_t pid;
        char *argv[] = {"xdg-open", path, NULL};
        posix_spawn(&pid, "/usr/bin/xdg-open", NULL, NULL, argv, environ);
    } else {
        fprintf(stderr, "ShellExecute: %s %s\n", operation ? operation : "open", path);
    }
    return 42;
}
