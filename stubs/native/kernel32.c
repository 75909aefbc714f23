/* Stand-in for Windows' kernel32.dll under Mono: only the two functions 003_LORMEFENSetup/src/modINI.vb declares,
   GetPrivateProfileStringW and WritePrivateProfileStringW, reading and writing real ini files.
   Mono hands the strings over as UTF-8 char* (also for Declare Unicode) and copies the return buffer back. */
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

/* The callers build Windows paths ("<dir>\LORMEFENSetup.ini"). */
static FILE *open_ini(const char *name, const char *mode)
{
    char path[4096];
    size_t i;
    snprintf(path, sizeof path, "%s", name);
    for (i = 0; path[i]; i++)
        if (path[i] == '\\') path[i] = '/';
    return fopen(path, mode);
}

static char *trim(char *s)
{
    char *e;
    while (isspace((unsigned char)*s)) s++;
    e = s + strlen(s);
    while (e > s && isspace((unsigned char)e[-1])) *--e = 0;
    return s;
}

/* 1 for a "[section]" line (name in *a), 2 for "key=value" (*a, *b), 0 for anything else. Changes line. */
static int parse(char *line, char **a, char **b)
{
    char *s = trim(line), *p;
    if (*s == '[' && (p = strchr(s, ']'))) { *p = 0; *a = trim(s + 1); return 1; }
    if ((p = strchr(s, '='))) { *p = 0; *a = trim(s); *b = trim(p + 1); return 2; }
    return 0;
}

/* Copies the key's value, or lpDefault when the file, section or key is missing, and returns its length. */
int GetPrivateProfileStringW(const char *app, const char *key, const char *def, char *ret, int size,
                             const char *file)
{
    char line[4096], found[4096], *a, *b;
    const char *val = def ? def : "";
    int in = 0, t, n;
    FILE *f = open_ini(file, "r");
    if (f) {
        while (fgets(line, sizeof line, f)) {
            t = parse(line, &a, &b);
            if (t == 1) in = !strcasecmp(a, app);
            else if (t == 2 && in && !strcasecmp(a, key)) { snprintf(found, sizeof found, "%s", b); val = found; break; }
        }
        fclose(f);
    }
    if (size <= 0) return 0;
    n = (int)strlen(val);
    if (n > size - 1) n = size - 1;
    while (n > 0 && (val[n] & 0xC0) == 0x80) n--; /* don't cut a UTF-8 character in two */
    memcpy(ret, val, n);
    ret[n] = 0;
    for (t = 0; *ret; ret++) /* the count is in characters */
        t += (*ret & 0xC0) != 0x80;
    return t;
}

/* Sets key=value in the section (both made when missing); a null value deletes the key, a null key the section. */
int WritePrivateProfileStringW(const char *app, const char *key, const char *str, const char *file)
{
    char line[4096], copy[4096], *a, *b, *out = NULL;
    size_t len = 0;
    int in = 0, seen = 0, done = 0, t;
    FILE *m = open_memstream(&out, &len), *f = open_ini(file, "r");
    if (f) {
        while (fgets(line, sizeof line, f)) {
            strcpy(copy, line);
            t = parse(copy, &a, &b);
            if (t == 1) {
                if (in && !done && key && str) { fprintf(m, "%s=%s\r\n", key, str); done = 1; }
                in = !strcasecmp(a, app);
                seen |= in;
            }
            if (in && !key) continue;
            if (in && t == 2 && !strcasecmp(a, key)) {
                if (str && !done) fprintf(m, "%s=%s\r\n", key, str);
                done = 1;
                continue;
            }
            fputs(line, m);
        }
        fclose(f);
    }
    fflush(m);
    if (len > 0 && out[len - 1] != '\n') fputs("\r\n", m);
    if (key && str && !done) {
        if (!seen) fprintf(m, "[%s]\r\n", app);
        fprintf(m, "%s=%s\r\n", key, str);
    }
    fclose(m);
    f = open_ini(file, "w");
    if (f) {
        fwrite(out, 1, len, f);
        fclose(f);
    }
    free(out);
    return f != NULL;
}
