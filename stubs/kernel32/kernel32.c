/* Stand-in for the KERNEL32.DLL functions the program declares (Ini0000's INI file calls and
   FlyMenu's CopyFileA), with the Windows behaviour its callers rely on. Paths arrive with
   backslashes and are turned into slashes. Mapped from "KERNEL32.DLL" and "kernel32" in
   FlySwatter.exe.config. */
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

#define MAXLINES 4096

static char *unix_path(const char *path)
{
    char *p = strdup(path), *c;
    for (c = p; *c; c++)
        if (*c == '\\') *c = '/';
    return p;
}

static char *trim(char *s)
{
    char *e;
    while (isspace((unsigned char)*s)) s++;
    e = s + strlen(s);
    while (e > s && isspace((unsigned char)e[-1])) *--e = 0;
    return s;
}

/* Reads the file's lines, without line ends; returns their count (0 for a missing file). */
static int read_lines(const char *file, char **lines)
{
    char *path = unix_path(file), buf[4096];
    FILE *f = fopen(path, "r");
    int n = 0;
    free(path);
    if (!f) return 0;
    while (n < MAXLINES && fgets(buf, sizeof buf, f)) {
        buf[strcspn(buf, "\r\n")] = 0;
        lines[n++] = strdup(buf);
    }
    fclose(f);
    return n;
}

static void free_lines(char **lines, int n)
{
    while (n--) free(lines[n]);
}

/* The section name of a "[name]" line, in place, or NULL. */
static char *section_of(char *line)
{
    char *s = trim(line), *e;
    if (*s != '[' || !(e = strchr(s, ']'))) return NULL;
    *e = 0;
    return trim(s + 1);
}

/* The key of a "key=value" line, with *value set, in place, or NULL. */
static char *key_of(char *line, char **value)
{
    char *s = trim(line), *eq = strchr(s, '=');
    if (*s == ';' || *s == '[' || !eq) return NULL;
    *eq = 0;
    *value = trim(eq + 1);
    return trim(s);
}

/* Appends a name to a NUL-separated list that ends in two NULs. */
static void list_add(char *buf, int size, int *len, const char *name)
{
    int n = strlen(name);
    if (*len + n + 2 > size) n = size - *len - 2;
    if (n < 0) return;
    memcpy(buf + *len, name, n);
    *len += n;
    buf[(*len)++] = 0;
    buf[*len] = 0;
}

int GetPrivateProfileStringA(const char *app, const char *key, const char *def, char *buf, int size,
                             const char *file)
{
    char *lines[MAXLINES], *value, *k, *sec;
    int n = read_lines(file, lines), i, in = 0, len = 0, found = 0;
    if (size <= 0) { free_lines(lines, n); return 0; }
    buf[0] = 0;
    if (size > 1) buf[1] = 0;
    for (i = 0; i < n && !found; i++) {
        char line[4096];
        strcpy(line, lines[i]);
        if ((sec = section_of(line))) {
            in = app && !strcasecmp(sec, app);
            if (!app) list_add(buf, size, &len, sec);
        } else if (in && (k = key_of(line, &value))) {
            if (!key) list_add(buf, size, &len, k);
            else if (!strcasecmp(k, key)) {
                snprintf(buf, size, "%s", value);
                found = 1;
            }
        }
    }
    free_lines(lines, n);
    if (!app || !key) return len;
    if (!found) snprintf(buf, size, "%s", def ? def : "");
    return strlen(buf);
}

int GetPrivateProfileIntA(const char *app, const char *key, int def, const char *file)
{
    char buf[64];
    if (!GetPrivateProfileStringA(app, key, "", buf, sizeof buf, file)) return def;
    return atoi(buf);
}

/* Adds or replaces key=value in [app], adding the section when missing; a NULL value deletes
   the key and a NULL key the section. Other lines, comments too, stay as they are. */
int WritePrivateProfileStringA(const char *app, const char *key, const char *value, const char *file)
{
    char *lines[MAXLINES], *path, *v, *k, *sec;
    int n = read_lines(file, lines), i, in = 0, done = 0;
    FILE *f;
    if (!app) { free_lines(lines, n); return 0; }
    path = unix_path(file);
    f = fopen(path, "w");
    free(path);
    if (!f) { free_lines(lines, n); return 0; }
    for (i = 0; i < n; i++) {
        char line[4096];
        int drop = 0;
        strcpy(line, lines[i]);
        if ((sec = section_of(line))) {
            if (in && !done && key && value) { fprintf(f, "%s=%s\n", key, value); done = 1; }
            in = !strcasecmp(sec, app);
            drop = in && !key;
        } else if (in) {
            drop = !key;
            if ((k = key_of(line, &v)) && key && !strcasecmp(k, key)) {
                drop = 1;
                if (value && !done) { fprintf(f, "%s=%s\n", key, value); done = 1; }
            }
        }
        if (!drop) fprintf(f, "%s\n", lines[i]);
    }
    if (!done && key && value) {
        if (!in) fprintf(f, "[%s]\n", app);
        fprintf(f, "%s=%s\n", key, value);
    }
    fclose(f);
    free_lines(lines, n);
    return 1;
}

/* Copies src to dst; with fail_if_exists 0 an existing dst is overwritten. Non-zero on success. */
int CopyFileA(const char *src, const char *dst, int fail_if_exists)
{
    char *from = unix_path(src), *to = unix_path(dst), buf[65536];
    FILE *in = fopen(from, "rb"), *out = NULL;
    size_t got;
    int ok = 0;
    if (in && !(fail_if_exists && (out = fopen(to, "rb")))) {
        out = fopen(to, "wb");
        ok = out != NULL;
        while (ok && (got = fread(buf, 1, sizeof buf, in)) > 0)
            ok = fwrite(buf, 1, got, out) == got;
    }
    if (in) fclose(in);
    if (out) fclose(out);
    free(from);
    free(to);
    return ok;
}
