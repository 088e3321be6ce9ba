/* Stand-in for the two INI functions of Windows' kernel32 that RenlalorSub declares
 * (GetPrivateProfileStringA, WritePrivateProfileStringA), for machines without Windows.
 * The build compiles it into libkernel32.so beside the exe, where Mono looks for "kernel32".
 * Only what the program asks of them: a key's value in a [section], and key=value written
 * under a [section], every other line of the file kept as it was. Sections and keys match
 * without regard to case; a '\' in the path is taken as '/'. */
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

static char *unix_path(const char *path)
{
    char *p = strdup(path), *c;
    for (c = p; *c; c++)
        if (*c == '\\') *c = '/';
    return p;
}

static char *read_all(const char *path, long *len)
{
    char *p = unix_path(path), *buf = NULL;
    FILE *f = fopen(p, "rb");
    free(p);
    *len = 0;
    if (!f) return NULL;
    fseek(f, 0, SEEK_END);
    *len = ftell(f);
    fseek(f, 0, SEEK_SET);
    buf = malloc(*len + 1);
    *len = (long)fread(buf, 1, *len, f);
    buf[*len] = 0;
    fclose(f);
    return buf;
}

/* s..e without the blanks around it */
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

/* Walks the lines of buf. For the key in the section: *line/*line_end bound its line, *value
 * its value after '='. *after is where a new key of the section goes (past its last non-blank
 * line), or -1 when there is no such section. Returns 1 when the key was found. */
static int find(const char *buf, long len, const char *section, const char *key,
                long *line, long *line_end, long *value, long *after)
{
    long pos = 0;
    int in = 0;
    *after = -1;
    while (pos < len) {
        long end = pos, next;
        const char *s, *e;
        while (end < len && buf[end] != '\n' && buf[end] != '\r') end++;
        next = end;
        if (next < len && buf[next] == '\r') next++;
        if (next < len && buf[next] == '\n') next++;
        s = buf + pos;
        e = buf + end;
        trim(&s, &e);
        if (s < e && *s == '[') {
            const char *c = memchr(s, ']', e - s);
            in = c && (c - s - 1 == (long)strlen(section)) && strncasecmp(s + 1, section, c - s - 1) == 0;
            if (in) *after = next;
        } else if (in && s < e) {
            const char *eq = memchr(s, '=', e - s), *k = s, *ke = eq;
            *after = next;
            if (eq) {
                trim(&k, &ke);
                if (same(k, ke, key)) {
                    *line = pos;
                    *line_end = end;
                    *value = eq + 1 - buf;
                    return 1;
                }
            }
        }
        pos = next;
    }
    return 0;
}

unsigned int GetPrivateProfileStringA(const char *section, const char *key, const char *def,
                                      char *out, unsigned int size, const char *file)
{
    long len, line, line_end, value, after;
    const char *s = def, *e = def + strlen(def);
    char *buf = read_all(file, &len);
    unsigned int n;
    if (buf && find(buf, len, section, key, &line, &line_end, &value, &after)) {
        s = buf + value;
        e = buf + line_end;
        trim(&s, &e);
    }
    n = (unsigned int)(e - s);
    if (size == 0) n = 0;
    else if (n > size - 1) n = size - 1;
    if (size > 0) {
        memcpy(out, s, n);
        out[n] = 0;
    }
    free(buf);
    return n;
}

int WritePrivateProfileStringA(const char *section, const char *key, const char *value,
                               const char *file)
{
    long len, line, line_end, val, after, cut_from, cut_to;
    char *buf = read_all(file, &len), *p, *add;
    FILE *f;
    size_t n = strlen(section) + strlen(key) + strlen(value) + 16;
    if (!buf) {
        buf = calloc(1, 1);
        len = 0;
    }
    add = malloc(n);
    if (find(buf, len, section, key, &line, &line_end, &val, &after)) {
        snprintf(add, n, "%s=%s", key, value);
        cut_from = line;
        cut_to = line_end;
    } else if (after >= 0) {
        int nl = after > 0 && buf[after - 1] != '\n' && buf[after - 1] != '\r';
        snprintf(add, n, "%s%s=%s\r\n", nl ? "\r\n" : "", key, value);
        cut_from = cut_to = after;
    } else {
        int nl = len > 0 && buf[len - 1] != '\n' && buf[len - 1] != '\r';
        snprintf(add, n, "%s[%s]\r\n%s=%s\r\n", nl ? "\r\n" : "", section, key, value);
        cut_from = cut_to = len;
    }
    p = unix_path(file);
    f = fopen(p, "wb");
    free(p);
    if (f) {
        fwrite(buf, 1, cut_from, f);
        fputs(add, f);
        fwrite(buf + cut_to, 1, len - cut_to, f);
        fclose(f);
    }
    free(buf);
    free(add);
    return f != NULL;
}
