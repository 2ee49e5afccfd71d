/* Stand-in for the Windows profile (INI file) functions of kernel32.dll (loaded by Mono as libkernel32.so):
   GetPrivateProfileStringA and WritePrivateProfileStringA, the two the parts declare and call, over plain
   "[section]" / "key=value" text files. Section and key names match without regard to case; a missing
   file, section or key gives the default; a write creates the file, the section and the key as needed.
   Backslashes in the file name are taken as path separators. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <ctype.h>

static char *fixpath(const char *name)
{
    char *p = strdup(name), *c;
    for (c = p; *c; c++) if (*c == '\\') *c = '/';
    return p;
}

/* The whole file as one string (empty when it can't be read). */
static char *readall(const char *file)
{
    char *path = fixpath(file), *buf;
    FILE *f = fopen(path, "rb");
    long n = 0;
    free(path);
    if (f) { fseek(f, 0, SEEK_END); n = ftell(f); fseek(f, 0, SEEK_SET); }
    buf = malloc(n + 1);
    if (f) { n = (long)fread(buf, 1, n, f); fclose(f); }
    buf[n] = 0;
    return buf;
}

/* s..e without surrounding blanks. */
static void trim(const char **s, const char **e)
{
    while (*s < *e && isspace((unsigned char)**s)) (*s)++;
    while (*e > *s && isspace((unsigned char)(*e)[-1])) (*e)--;
}

static int same(const char *s, const char *e, const char *name)
{
    size_t n = strlen(name);
    return (size_t)(e - s) == n && strncasecmp(s, name, n) == 0;
}

/* Finds the section's header line, then the key's line in it. On return *sec is the end of the
   header line (or NULL), *line and *lend the key's line (or NULL), *send the end of the section's last
   non-blank line. */
static void find(char *text, const char *app, const char *key,
                 char **sec, char **line, char **lend, char **send)
{
    char *p = text, *eol;
    int in = 0;
    *sec = *line = *lend = *send = NULL;
    for (; *p; p = eol) {
        const char *s = p, *e;
        eol = strchr(p, '\n');
        eol = eol ? eol + 1 : p + strlen(p);
        e = eol;
        trim(&s, &e);
        if (s < e && *s == '[') {
            const char *ns = s + 1, *ne = memchr(ns, ']', e - ns);
            if (in) return;
            if (!ne) ne = e;
            trim(&ns, &ne);
            if (same(ns, ne, app)) { in = 1; *sec = *send = eol; }
        } else if (in && s < e) {
            const char *ks = s, *ke = memchr(s, '=', e - s);
            *send = eol;
            if (ke && !*line) {
                trim(&ks, &ke);
                if (same(ks, ke, key)) { *line = p; *lend = eol; }
            }
        }
    }
}

unsigned int GetPrivateProfileStringA(const char *app, const char *key, const char *def,
                                      char *ret, unsigned int size, const char *file)
{
    char *text = readall(file), *sec, *line, *lend, *send;
    const char *s, *e;
    size_t n;
    if (!def) def = "";
    s = def; e = def + strlen(def);
    while (e > s && e[-1] == ' ') e--;
    find(text, app, key, &sec, &line, &lend, &send);
    if (line) {
        s = strchr(line, '=') + 1; e = lend;
        trim(&s, &e);
        if (e - s >= 2 && (*s == '"' || *s == '\'') && e[-1] == *s) { s++; e--; }
    }
    n = e - s;
    if (size == 0) { free(text); return 0; }
    if (n > size - 1) n = size - 1;
    memcpy(ret, s, n);
    ret[n] = 0;
    free(text);
    return (unsigned int)n;
}

int WritePrivateProfileStringA(const char *app, const char *key, const char *value, const char *file)
{
    char *text = readall(file), *sec, *line, *lend, *send, *path = fixpath(file);
    FILE *f = fopen(path, "wb");
    free(path);
    if (!f) { free(text); return 0; }
    find(text, app, key, &sec, &line, &lend, &send);
    if (line) {
        fwrite(text, 1, line - text, f);
        fprintf(f, "%s=%s\r\n", key, value);
        fputs(lend, f);
    } else if (sec) {
        fwrite(text, 1, send - text, f);
        if (send > text && send[-1] != '\n') fputs("\r\n", f);
        fprintf(f, "%s=%s\r\n", key, value);
        fputs(send, f);
    } else {
        size_t n = strlen(text);
        fputs(text, f);
        if (n && text[n - 1] != '\n') fputs("\r\n", f);
        fprintf(f, "[%s]\r\n%s=%s\r\n", app, key, value);
    }
    fclose(f);
    free(text);
    return 1;
}
