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

static int (*real_access)(const char *, int);
static int (*real_execve)(const char *, char *const[], char *const[]);
static char textview[PATH_MAX];

/* Resolved at load, as after Mono's fork only plain calls are safe in the child; access() may be
   called by another library's constructor before this one runs. */
__attribute__((constructor)) static void init(void)
{
    Dl_info self;
    if (!real_access) real_access = dlsym(RTLD_NEXT, "access");
    real_execve = dlsym(RTLD_NEXT, "execve");
    dladdr((void *)init, &self);
    snprintf(textview, sizeof textview, "%s", self.dli_fname);
    strcpy(strrchr(textview, '/') + 1, "textview");
}

static const char *kind(const char *path)
{
    const char *dot = path ? strrchr(path, '.') : NULL;
    if (dot && (!strcasecmp(dot, ".bat") || !strcasecmp(dot, ".log") || !strcasecmp(dot, ".chm")))
        return dot;
    return NULL;
}

int access(const char *path, int mode)
{
    if (!real_access) real_access = dlsym(RTLD_NEXT, "access");
    return real_access(path, kind(path) ? mode & ~X_OK : mode);
}

int execve(const char *path, char *const argv[], char *const envp[])
{
    const char *k = kind(path);
    if (!k) return real_execve(path, argv, envp);
    if (!strcasecmp(k, ".bat")) {
        char *const sh[] = {"/bin/sh", (char *)path, NULL};
        return real_execve(sh[0], sh, envp);
    }
    if (!strcasecmp(k, ".chm")) {
        char *const viewer[] = {"/usr/bin/xchm", (char *)path, NULL};
        return real_execve(viewer[0], viewer, envp);
    }
    {
        char *const view[] = {"/bin/sh", textview, (char *)path, NULL};
        return real_execve(view[0], view, envp);
    }
}
