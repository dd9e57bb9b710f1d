/* Stand-in for the Windows shell's file associations, loaded into mono with LD_PRELOAD. Mono's
   shell start (Process.Start) execs only files that have the exec bit, so access() lets X_OK pass
   for the kinds below and execve() opens them as Windows does: a .bat runs with /bin/sh, a .log
   opens in the text window "textview" beside this library, a .chm in Debian's help viewer xchm. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <limits.h>
#include <stdio.h>
#include <string.h>
#include <strings.h>
#include <unistd.h>

static const char *kind(const char *path)
{
    const char *dot = path ? strrchr(path, '.') : NULL;
    if (dot && (!strcasecmp(dot, ".bat") || !strcasecmp(dot, ".log") || !strcasecmp(dot, ".chm")))
        return dot;
    return NULL;
}

int access(const char *path, int mode)
{
    int (*real)(const char *, int) = dlsym(RTLD_NEXT, "access");
    return real(path, kind(path) ? mode & ~X_OK : mode);
}

int execve(const char *path, char *const argv[], char *const envp[])
{
    int (*real)(const char *, char *const[], char *const[]) = dlsym(RTLD_NEXT, "execve");
    const char *k = kind(path);
    char script[PATH_MAX];
    Dl_info self;
    if (!k) return real(path, argv, envp);
    if (!strcasecmp(k, ".bat")) {
        char *const sh[] = {"/bin/sh", (char *)path, NULL};
        return real(sh[0], sh, envp);
    }
    if (!strcasecmp(k, ".chm")) {
        char *const viewer[] = {"/usr/bin/xchm", (char *)path, NULL};
        return real(viewer[0], viewer, envp);
    }
    dladdr((void *)execve, &self);
    snprintf(script, sizeof script, "%s", self.dli_fname);
    snprintf(strrchr(script, '/') + 1, sizeof script - (strrchr(script, '/') + 1 - script), "textview");
    {
        char *const view[] = {"/bin/sh", script, (char *)path, NULL};
        return real(view[0], view, envp);
    }
}
