/*
 * Stand-in for the two kernel32 calls RandomBMS makes, for machines without Windows:
 * WritePrivateProfileStringA (Form2) and GetPrivateProfileStringA (Form1's load).
 * Built as libkernel32.so beside RandomBMS.exe, where Mono finds Lib "kernel32".
 * The file is a plain INI file of [section] and key=value lines; section and key names
 * compare without case, and '\' in a path is a separator, as on Windows.
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

static char *unix_path(const char *path)
{
    char *p = strdup(path);
    for (char *c = p; *c; c++)
        if (*c == '\\')
            *c = '/';
    return p;
}

/* Reads the whole file into a NUL-terminated buffer; an absent file reads as empty. */
static char *read_all(const char *path)
{
    FILE *f = fopen(path, "rb");
    size_t len = 0, cap = 4096;
    char *buf = malloc(cap);
    if (f) {
        size_t n;
        while ((n = fread(buf + len, 1, cap - len - 1, f)) > 0) {
            len += n;
            if (cap - len - 1 == 0)
                buf = realloc(buf, cap *= 2);
        }
        fclose(f);
    }
    buf[len] = '\0';
    return buf;
}

static const char *trim(char *s, size_t *len)
{
    while (*len && (*s == ' ' || *s == '\t')) { s++; (*len)--; }
    while (*len && (s[*len - 1] == ' ' || s[*len - 1] == '\t' || s[*len - 1] == '\r')) (*len)--;
    return s;
}

static int same(const char *a, size_t alen, const char *b)
{
    return alen == strlen(b) && strncasecmp(a, b, alen) == 0;
}

/*
 * Walks the lines of text. Sets *sec_end to the end of the last line of the section (or NULL
 * when the section is absent) and returns the line holding the key, or NULL; *val and *vlen
 * give the key's value.
 */
static char *find(char *text, const char *section, const char *key,
                  char **sec_end, const char **val, size_t *vlen)
{
    int in = 0;
    *sec_end = NULL;
    for (char *line = text; *line; ) {
        char *eol = strchr(line, '\n');
        char *next = eol ? eol + 1 : line + strlen(line);
        size_t len = (eol ? (size_t)(eol - line) : strlen(line));
        char *s = (char *)trim(line, &len);
        if (len && s[0] == '[') {
            char *close = memchr(s, ']', len);
            size_t nlen = close ? (size_t)(close - s - 1) : len - 1;
            char *name = s + 1;
            in = same(trim(name, &nlen), nlen, section);
        } else if (in) {
            char *eq = memchr(s, '=', len);
            if (eq) {
                size_t klen = eq - s;
                const char *k = trim(s, &klen);
                if (same(k, klen, key)) {
                    *vlen = len - (eq + 1 - s);
                    *val = trim(eq + 1, vlen);
                    return line;
                }
            }
        }
        if (in)
            *sec_end = next;
        line = next;
    }
    return NULL;
}

int GetPrivateProfileStringA(const char *section, const char *key, const char *def,
                             char *out, int size, const char *file)
{
    char *path = unix_path(file), *text = read_all(path), *sec_end;
    const char *val = def ? def : "";
    size_t vlen = strlen(val);
    find(text, section, key, &sec_end, &val, &vlen);
    if (size <= 0) {
        free(text);
        free(path);
        return 0;
    }
    if (vlen > (size_t)size - 1)
        vlen = size - 1;
    memcpy(out, val, vlen);
    out[vlen] = '\0';
    free(text);
    free(path);
    return (int)vlen;
}

int WritePrivateProfileStringA(const char *section, const char *key, const char *value,
                               const char *file)
{
    char *path = unix_path(file), *text = read_all(path), *sec_end;
    const char *val;
    size_t vlen;
    char *line = find(text, section, key, &sec_end, &val, &vlen);
    FILE *f = fopen(path, "wb");
    free(path);
    if (!f) {
        free(text);
        return 0;
    }
    if (line) {
        /* Replaces the key's line. */
        char *eol = strchr(line, '\n');
        fwrite(text, 1, line - text, f);
        fprintf(f, "%s=%s\r\n", key, value);
        if (eol)
            fputs(eol + 1, f);
    } else if (sec_end) {
        /* Adds the key at the end of its section. */
        fwrite(text, 1, sec_end - text, f);
        if (sec_end > text && sec_end[-1] != '\n')
            fputs("\r\n", f);
        fprintf(f, "%s=%s\r\n", key, value);
        fputs(sec_end, f);
    } else {
        /* Adds the section at the end of the file. */
        size_t len = strlen(text);
        fputs(text, f);
        if (len && text[len - 1] != '\n')
            fputs("\r\n", f);
        fprintf(f, "[%s]\r\n%s=%s\r\n", section, key, value);
    }
    free(text);
    return fclose(f) == 0;
}
