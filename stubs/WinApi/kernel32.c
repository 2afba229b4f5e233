/* Stand-in for kernel32.dll: the profile (INI file) functions that read and write the print and submission
   templates (imageCode.vb iniKeyGet/iniKeySet), and GetTickCount. Built as libkernel32.so beside RalroMex.exe. */
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <time.h>

/* Windows paths from the program: backslashes become slashes. */
static char *unix_path(const char *p)
{
    char *s = strdup(p), *c;
    for (c = s; *c; c++) if (*c == '\\') *c = '/';
    return s;
}

static char *read_file(const char *name)
{
    char *path = unix_path(name), *buf = NULL;
    FILE *f = fopen(path, "rb");
    free(path);
    if (!f) return NULL;
    fseek(f, 0, SEEK_END);
    long n = ftell(f);
    fseek(f, 0, SEEK_SET);
    buf = malloc(n + 1);
    buf[fread(buf, 1, n, f)] = 0;
    fclose(f);
    return buf;
}

static char *trim(char *s)
{
    char *e;
    while (*s == ' ' || *s == '\t') s++;
    e = s + strlen(s);
    while (e > s && isspace((unsigned char)e[-1])) *--e = 0;
    return s;
}

/* Splits a line into a section name or a key and value; returns 1 for a section, 2 for a key, 0 otherwise. */
static int parse(char *line, char **name, char **value)
{
    char *s = trim(line), *e;
    if (*s == '[' && (e = strchr(s, ']'))) { *e = 0; *name = trim(s + 1); return 1; }
    if (*s == ';' || !(e = strchr(s, '='))) return 0;
    *e = 0;
    *name = trim(s);
    *value = trim(e + 1);
    return 2;
}

static int copy_out(char *dest, int size, const char *src)
{
    int n = (int)strlen(src);
    if (size <= 0) return 0;
    if (n > size - 1) n = size - 1;
    memcpy(dest, src, n);
    dest[n] = 0;
    return n;
}

/* The value of key in section, or the default. A null section lists the section names and a null key the
   section's keys, each ended by a null, the list by another. Returns the characters copied. */
int GetPrivateProfileStringA(const char *app, const char *key, const char *def, char *out, int size, const char *file)
{
    char *text = read_file(file), *line, *save = NULL, *name, *value;
    int in = 0, n = 0, found = 0;
    char dflt[4096];
    snprintf(dflt, sizeof dflt, "%s", def ? def : "");
    for (line = text ? strtok_r(text, "\r\n", &save) : NULL; line && !found; line = strtok_r(NULL, "\r\n", &save))
    {
        int kind = parse(line, &name, &value);
        if (kind == 1) in = app && strcasecmp(name, app) == 0;
        if ((!app && kind == 1) || (!key && in && kind == 2))
        {
            int len = (int)strlen(name);
            if (n + len + 2 > size) break;
            memcpy(out + n, name, len + 1);
            n += len + 1;
        }
        else if (in && key && kind == 2 && strcasecmp(name, key) == 0)
        {
            size_t len = strlen(value);
            if (len >= 2 && (value[0] == '"' || value[0] == '\'') && value[len - 1] == value[0]) { value[len - 1] = 0; value++; }
            n = copy_out(out, size, value);
            found = 1;
        }
    }
    free(text);
    if (!app || !key) { if (size > 0) out[n < size ? n : size - 1] = 0; return n; }
    return found ? n : copy_out(out, size, trim(dflt));
}

/* Ends the line at line and returns the start of the next one, or null at the end (empty lines are kept). */
static char *next_line(char *line)
{
    char *e = line + strcspn(line, "\r\n"), *next;
    if (!*e) return NULL;
    next = e + (e[0] == '\r' && e[1] == '\n' ? 2 : 1);
    *e = 0;
    return *next ? next : NULL;
}

/* Puts "key=value" at out + at, after the section's last entry. */
static int insert(char *out, size_t at, const char *key, const char *value, const char *eol)
{
    size_t n = strlen(key) + 1 + strlen(value) + strlen(eol);
    memmove(out + at + n, out + at, strlen(out + at) + 1);
    memcpy(out + at, key, strlen(key));
    out[at + strlen(key)] = '=';
    memcpy(out + at + strlen(key) + 1, value, strlen(value));
    memcpy(out + at + n - strlen(eol), eol, strlen(eol));
    return 1;
}

/* Sets key to value in section; a null value deletes the key and a null key the whole section.
   Returns nonzero on success. */
int WritePrivateProfileStringA(const char *app, const char *key, const char *value, const char *file)
{
    char *text = read_file(file), *line, *rest, *name, *v, *path;
    const char *eol = text && strstr(text, "\r\n") ? "\r\n" : "\n";
    size_t cap = 2 * (text ? strlen(text) : 0) + (app ? strlen(app) : 0) + (key ? strlen(key) : 0) + (value ? strlen(value) : 0) + 64;
    char *out = malloc(cap), copy[4096];
    int in = 0, seen = 0, done = !key || !value;
    size_t mark = 0;
    out[0] = 0;
    if (!app) { free(text); free(out); return 0; }
    for (line = text && *text ? text : NULL; line; line = rest)
    {
        rest = next_line(line);
        snprintf(copy, sizeof copy, "%s", line);
        int kind = parse(copy, &name, &v);
        if (kind == 1)
        {
            if (in && !done) done = insert(out, mark, key, value, eol);
            in = strcasecmp(name, app) == 0;
            seen |= in;
        }
        if (in && (!key || (kind == 2 && strcasecmp(name, key) == 0)))
        {
            if (!key || !value || done) continue;
            strcat(out, key); strcat(out, "="); strcat(out, value); strcat(out, eol);
            done = 1;
            continue;
        }
        strcat(out, line);
        strcat(out, eol);
        if (in && kind) mark = strlen(out);
    }
    if (!done && !seen) { strcat(out, "["); strcat(out, app); strcat(out, "]"); strcat(out, eol); mark = strlen(out); }
    if (!done) insert(out, mark, key, value, eol);
    free(text);
    path = unix_path(file);
    FILE *f = fopen(path, "wb");
    free(path);
    if (f) { fputs(out, f); fclose(f); }
    free(out);
    return f != NULL;
}

/* Milliseconds since the machine started. */
unsigned int GetTickCount(void)
{
    struct timespec t;
    clock_gettime(CLOCK_MONOTONIC, &t);
    return (unsigned int)(t.tv_sec * 1000u + t.tv_nsec / 1000000);
}
