/*
 * Stand-in for Windows' kernel32 INI calls (GetPrivateProfileStringA / WritePrivateProfileStringA),
 * which can't be had off Windows. Built by gcc as libkernel32.so beside the exe, where Mono's
 * Declare ... Lib "kernel32" finds it. It really reads and writes the INI file: sections and
 * keys match without regard to case, "\" in a path is a separator, as on Windows.
 */
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

static void unix_path(const char *in, char *out, size_t n)
{
    size_t i;
    for (i = 0; in[i] && i + 1 < n; i++)
        out[i] = in[i] == '\\' ? '/' : in[i];
    out[i] = '\0';
}

static char *trim(char *s)
{
    char *e;
    while (isspace((unsigned char)*s)) s++;
    e = s + strlen(s);
    while (e > s && isspace((unsigned char)e[-1])) *--e = '\0';
    return s;
}

/* Reads the whole file into memory; NULL when it can't be opened. */
static char *read_all(const char *file, long *len)
{
    char path[4096];
    FILE *f;
    char *buf;
    unix_path(file, path, sizeof path);
    if (!(f = fopen(path, "rb"))) return NULL;
    fseek(f, 0, SEEK_END);
    *len = ftell(f);
    rewind(f);
    buf = malloc(*len + 1);
    *len = (long)fread(buf, 1, *len, f);
    buf[*len] = '\0';
    fclose(f);
    return buf;
}

/* Line "[name]" matches section; returns 1 if it is a section header at all. */
static int is_section(const char *line, const char *section, int *match)
{
    char tmp[1024], *t, *end;
    snprintf(tmp, sizeof tmp, "%s", line);
    t = trim(tmp);
    if (*t != '[' || !(end = strchr(t, ']'))) return 0;
    *end = '\0';
    *match = strcasecmp(trim(t + 1), section) == 0;
    return 1;
}

/* Line "key=value" with the given key: returns the value's start, else NULL. */
static char *key_value(char *line, const char *key)
{
    char *eq = strchr(line, '=');
    char name[1024];
    if (!eq || eq - line >= (long)sizeof name) return NULL;
    memcpy(name, line, eq - line);
    name[eq - line] = '\0';
    return strcasecmp(trim(name), key) == 0 ? eq + 1 : NULL;
}

unsigned int GetPrivateProfileStringA(const char *app, const char *key, const char *def,
                                      char *ret, unsigned int size, const char *file)
{
    long len;
    char *buf, *line, *next, *val, tmp[4096];
    const char *found = NULL;
    int in = 0, match;
    size_t n;

    if (!ret || size == 0) return 0;
    if ((buf = read_all(file, &len))) {
        for (line = buf; line && !found; line = next) {
            next = strchr(line, '\n');
            if (next) *next++ = '\0';
            if (is_section(line, app, &match)) in = match;
            else if (in && (val = key_value(line, key))) found = val;
        }
    }
    snprintf(tmp, sizeof tmp, "%s", found ? found : (def ? def : ""));
    val = trim(tmp);
    n = strlen(val);
    if (n > size - 1) n = size - 1;
    memcpy(ret, val, n);
    ret[n] = '\0';
    free(buf);
    return (unsigned int)n;
}

int WritePrivateProfileStringA(const char *app, const char *key, const char *value, const char *file)
{
    long len = 0;
    char *buf = read_all(file, &len), *line, *next, *copy, path[4096];
    FILE *out;
    int in = 0, match, done = 0;

    unix_path(file, path, sizeof path);
    if (!buf) buf = calloc(1, 1);
    if (!(out = fopen(path, "wb"))) { free(buf); return 0; }
    for (line = buf; *line; line = next) {
        next = strchr(line, '\n');
        next = next ? next + 1 : line + strlen(line);
        copy = strndup(line, next - line);
        copy[strcspn(copy, "\r\n")] = '\0';
        if (is_section(copy, app, &match)) {
            if (in && !done) { fprintf(out, "%s=%s\r\n", key, value); done = 1; }
            in = match;
        } else if (in && !done && key_value(copy, key)) {
            /* the key's value is replaced in place */
            fprintf(out, "%s=%s\r\n", key, value);
            done = 1;
            free(copy);
            continue;
        }
        fwrite(line, 1, next - line, out);
        free(copy);
    }
    if (!done) {
        if (len > 0 && buf[len - 1] != '\n') fputs("\r\n", out);
        if (!in) fprintf(out, "[%s]\r\n", app);
        fprintf(out, "%s=%s\r\n", key, value);
    }
    fclose(out);
    free(buf);
    return 1;
}
