/* Stand-in for the Windows kernel32 INI functions GetPrivateProfileStringW and
   WritePrivateProfileStringW (PacerFunctions.vb, PPSConfig.ini). Mono hands the strings over as
   UTF-8 NUL-ended text and copies the return buffer back. The file is UTF-8 text of [section]
   lines and key=value lines; names are compared without case. */
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

static void unixpath(const char *in, char *out, size_t n)
{
    size_t i;
    for (i = 0; in[i] && i < n - 1; i++)
        out[i] = in[i] == '\\' ? '/' : in[i];
    out[i] = 0;
}

static char *readall(const char *file, long *len)
{
    char path[4096];
    FILE *f;
    char *buf;
    unixpath(file, path, sizeof path);
    *len = 0;
    f = fopen(path, "rb");
    if (!f) return calloc(1, 1);
    fseek(f, 0, SEEK_END);
    *len = ftell(f);
    fseek(f, 0, SEEK_SET);
    buf = malloc(*len + 1);
    *len = (long)fread(buf, 1, *len, f);
    buf[*len] = 0;
    fclose(f);
    return buf;
}

/* Trims [*s, *e) of blanks; returns nonzero when it equals name, case ignored. */
static int same(const char **s, const char **e, const char *name)
{
    while (*s < *e && isspace((unsigned char)**s)) (*s)++;
    while (*e > *s && isspace((unsigned char)(*e)[-1])) (*e)--;
    return (size_t)(*e - *s) == strlen(name) && strncasecmp(*s, name, *e - *s) == 0;
}

/* Finds key in section. Sets *sec to 1 when the section exists, *ins to the offset after its
   last non-blank line, and *ks and *ke to the key line (ke past its newline), *vs and *ve to the value. */
static int find(const char *buf, long len, const char *app, const char *key, int *sec, long *ins,
                long *ks, long *ke, const char **vs, const char **ve)
{
    const char *p = buf, *end = buf + len, *nl, *s, *e, *q;
    int in = 0;
    *sec = 0;
    while (p < end) {
        nl = memchr(p, '\n', end - p);
        nl = nl ? nl + 1 : end;
        s = p;
        e = nl;
        while (s < e && isspace((unsigned char)*s)) s++;
        while (e > s && isspace((unsigned char)e[-1])) e--;
        if (s < e && *s == '[') {
            q = memchr(s, ']', e - s);
            s++;
            in = same(&s, q ? &q : &e, app);
            if (in) { *sec = 1; *ins = nl - buf; }
        } else if (in && s < e) {
            *ins = nl - buf;
            q = memchr(s, '=', e - s);
            if (q) {
                const char *k = s, *kq = q;
                if (same(&k, &kq, key)) {
                    *ks = p - buf;
                    *ke = nl - buf;
                    *vs = q + 1;
                    *ve = e;
                    same(vs, ve, "");
                    return 1;
                }
            }
        }
        p = nl;
    }
    return 0;
}

int GetPrivateProfileStringW(const char *app, const char *key, const char *def, char *ret, int size,
                             const char *file)
{
    long len, ins, ks, ke;
    int sec, n, i, count = 0;
    const char *vs = def, *ve = def + strlen(def);
    char *buf = readall(file, &len);
    find(buf, len, app, key, &sec, &ins, &ks, &ke, &vs, &ve);
    n = (int)(ve - vs);
    if (n > size - 1) {
        n = size - 1;
        while (n > 0 && ((unsigned char)vs[n] & 0xC0) == 0x80) n--;
    }
    memcpy(ret, vs, n);
    ret[n] = 0;
    for (i = 0; i < n; i++)
        if (((unsigned char)ret[i] & 0xC0) != 0x80) count++;
    free(buf);
    return count;
}

int WritePrivateProfileStringW(const char *app, const char *key, const char *value, const char *file)
{
    long len, ins = 0, ks, ke, at, to;
    int sec;
    const char *vs, *ve;
    char path[4096];
    char *buf = readall(file, &len);
    FILE *f;
    const char *gap = len > 0 && buf[len - 1] != '\n' ? "\n" : "";
    if (find(buf, len, app, key, &sec, &ins, &ks, &ke, &vs, &ve)) {
        at = ks;
        to = ke;
        gap = "";
    } else {
        at = to = sec ? ins : len;
        if (at < len || (at > 0 && buf[at - 1] == '\n')) gap = "";
    }
    unixpath(file, path, sizeof path);
    f = fopen(path, "wb");
    if (!f) { free(buf); return 0; }
    fwrite(buf, 1, at, f);
    fputs(gap, f);
    if (!sec) fprintf(f, "[%s]\n", app);
    fprintf(f, "%s=%s\n", key, value);
    fwrite(buf + to, 1, len - to, f);
    fclose(f);
    free(buf);
    return 1;
}
