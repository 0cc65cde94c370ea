/* Stand-in for Windows' file associations under Mono (loaded with LD_PRELOAD by the start
   commands and the tests). Mono's Process.Start of a document tries to exec the document itself
   and never reaches an opener, so here a document (a regular file that is neither executable nor a
   program) counts as runnable, and exec'ing it runs the opener stand-in stubs/shell/xdg-open with
   the document's path instead: a .bat goes to the command-interpreter stand-in, anything else to
   the viewer. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <limits.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>
#include <unistd.h>

static int is_document(const char *path)
{
    struct stat st;
    char head[4] = {0};
    FILE *f;
    if (path == NULL || stat(path, &st) != 0 || !S_ISREG(st.st_mode) || (st.st_mode & 0111))
        return 0;
    f = fopen(path, "rb");
    if (f == NULL)
        return 0;
    size_t n = fread(head, 1, sizeof head, f);
    fclose(f);
    if (n >= 2 && head[0] == '#' && head[1] == '!')
        return 0;
    if (n >= 4 && memcmp(head, "\177ELF", 4) == 0)
        return 0;
    return 1;
}

int access(const char *path, int mode)
{
    int (*real)(const char *, int) = (int (*)(const char *, int))dlsym(RTLD_NEXT, "access");
    if ((mode & X_OK) && is_document(path))
        mode &= ~X_OK;
    return real(path, mode);
}

int execve(const char *path, char *const argv[], char *const envp[])
{
    int (*real)(const char *, char *const[], char *const[]) =
        (int (*)(const char *, char *const[], char *const[]))dlsym(RTLD_NEXT, "execve");
    if (is_document(path)) {
        Dl_info info;
        char opener[PATH_MAX];
        dladdr((void *)&execve, &info);
        snprintf(opener, sizeof opener, "%s", info.dli_fname);
        char *slash = strrchr(opener, '/');
        snprintf(slash ? slash + 1 : opener, sizeof opener - (slash ? (size_t)(slash + 1 - opener) : 0), "../shell/xdg-open");
        char *args[] = {opener, (char *)path, NULL};
        return real(opener, args, envp);
    }
    return real(path, argv, envp);
}
