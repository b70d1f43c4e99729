/*
 * Stand-in for Windows' shell32.dll, built as libshell32.so beside LorlaTra.exe, where Mono finds it.
 * Only ShellExecuteA, as Module1 declares it: "open" hands the file or address to xdg-open, "print"
 * hands the file to lp (the CUPS queue of stubs/printer.sh), an RTF file as its text through unrtf,
 * as a word processor prints it; a backslash in the file name is read as the separator it is on
 * Windows. It waits for that command and returns 42 (above 32) when it succeeded; 2 when there is no
 * file, 31 when the verb is unknown or the command could not start or failed, as Windows reports such
 * failures.
 */
#include <errno.h>
#include <limits.h>
#include <string.h>
#include <strings.h>
#include <sys/wait.h>
#include <unistd.h>

int ShellExecuteA(int hwnd, const char *operation, const char *file, const char *parameters,
                  const char *directory, int show)
{
    char *argv[5];
    char path[PATH_MAX];
    char *c;
    int status;
    pid_t pid;
    size_t n;

    if (file == NULL || *file == '\0')
        return 2;
    if (operation == NULL || strcmp(operation, "open") == 0)
        argv[0] = "xdg-open";
    else if (strcmp(operation, "print") == 0)
        argv[0] = "lp";
    else
        return 31;
    strncpy(path, file, sizeof path - 1);
    path[sizeof path - 1] = '\0';
    for (c = path; *c; c++)
        if (*c == '\\')
            *c = '/';
    argv[1] = path;
    argv[2] = NULL;
    n = strlen(path);
    if (strcmp(argv[0], "lp") == 0 && n > 4 && strcasecmp(path + n - 4, ".rtf") == 0) {
        argv[0] = "sh";
        argv[1] = "-c";
        argv[2] = "unrtf --text \"$0\" | lp";
        argv[3] = path;
        argv[4] = NULL;
    }
    pid = fork();
    if (pid < 0)
        return 31;
    if (pid == 0) {
        execvp(argv[0], argv);
        _exit(127);
    }
    /* Mono's signals for its collector interrupt the wait: it is taken up again. */
    while (waitpid(pid, &status, 0) < 0)
        if (errno != EINTR)
            return 31;
    return WIFEXITED(status) && WEXITSTATUS(status) == 0 ? 42 : 31;
}
