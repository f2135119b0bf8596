/* Stand-in for Windows' kernel32 INI calls that modulo_instalador.vb declares
 * (GetPrivateProfileString, WritePrivateProfileStringA), built by build.sh as libKernel32.so and
 * libkernel32.so. As on Windows: backslashes in the path are taken as slashes, section and key names
 * match in any letter case, a missing file, section or key gives the default, the value is cut to
 * fit nSize; writing replaces an existing key's value, else adds the key to its section, else adds
 * the section, creating the file when missing, and keeps every other line. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <ctype.h>

static char *fix_path(const char *name)
{
    char *path = strdup(name), *c;
    for (c = path; *c; c++)
        if (*c == '\\') *c = '/';
    return path;
}

static char *load(const char *name, long *len)
{
    char *path = fix_path(name), *text = NULL;
    FILE *f = fopen(path, "rb");
    *len = 0;
    if (f) {
        fseek(f, 0, SEEK_END);
        *len = ftell(f);
        fseek(f, 0, SEEK_SET);
        text = malloc(*len + 1);
        *len = fread(text, 1, *len, f);
        text[*len] = 0;
        fclose(f);
    }
    free(path);
    return text;
}

/* Trims [*s, *e) of white space. */
static void trim(const char **s, const char **e)
{
    while (*s < *e && isspace((unsigned char)**s)) (*s)++;
    while (*e > *s && isspace((unsigned char)(*e)[-1])) (*e)--;
}

static int same(const char *s, const char *e, const char *name)
{
    return (size_t)(e - s) == strlen(name) && strncasecmp(s, name, e - s) == 0;
}

/* Walks the lines of text. Sets the end of the section's last non-blank line (or of its header),
 * the start of the key's line and the start and end of its value; returns 1 when the section is
 * found. */
static int find(const char *text, const char *section, const char *key, const char **sect_end,
                const char **line, const char **value, const char **value_end)
{
    const char *p = text;
    int in = 0, found = 0;
    *line = NULL;
    while (*p) {
        const char *e = strchr(p, '\n'), *next, *s = p, *eq;
        if (!e) e = p + strlen(p);
        next = *e ? e + 1 : e;
        trim(&s, &e);
        if (s < e && *s == '[') {
            const char *close = memchr(s, ']', e - s);
            const char *ns = s + 1, *ne = close ? close : e;
            trim(&ns, &ne);
            in = same(ns, ne, section);
            if (in) { found = 1; *sect_end = e; }
        } else if (in && s < e) {
            *sect_end = e;
            eq = memchr(s, '=', e - s);
            if (eq) {
                const char *ks = s, *ke = eq, *vs = eq + 1, *ve = e;
                trim(&ks, &ke);
                trim(&vs, &ve);
                if (same(ks, ke, key) && !*line) {
                    *line = s; *value = vs; *value_end = ve;
                }
            }
        }
        p = next;
    }
    return found;
}

int GetPrivateProfileString(const char *section, const char *key, const char *def,
                            char *buffer, int size, const char *file)
{
    long len;
    char *text = load(file, &len);
    const char *sect_end, *line, *value, *value_end;
    int n;
    if (size <= 0) { free(text); return 0; }
    if (!text || !find(text, section, key, &sect_end, &line, &value, &value_end) || !line) {
        value = def;
        value_end = def + strlen(def);
    }
    n = value_end - value;
    if (n > size - 1) n = size - 1;
    memcpy(buffer, value, n);
    buffer[n] = 0;
    free(text);
    return n;
}

int WritePrivateProfileStringA(const char *section, const char *key, const char *string, const char *file)
{
    long len;
    char *text = load(file, &len), *path = fix_path(file);
    const char *sect_end, *line, *value, *value_end, *cut, *resume;
    char *insert;
    FILE *f;
    if (!text) text = calloc(1, 1);
    insert = malloc(strlen(section) + strlen(key) + strlen(string) + 16);
    if (!find(text, section, key, &sect_end, &line, &value, &value_end)) {
        /* A new section goes at the end, on a line of its own. */
        cut = resume = text + len;
        sprintf(insert, "%s[%s]\r\n%s=%s\r\n", len && text[len - 1] != '\n' ? "\r\n" : "",
                section, key, string);
    } else if (line) {
        cut = value;
        resume = value_end;
        strcpy(insert, string);
    } else {
        /* A new key goes after the section's last line. */
        cut = resume = sect_end;
        sprintf(insert, "\r\n%s=%s", key, string);
    }
    f = fopen(path, "wb");
    if (f) {
        fwrite(text, 1, cut - text, f);
        fputs(insert, f);
        fputs(resume, f);
        fclose(f);
    }
    free(insert);
    free(text);
    free(path);
    return f != NULL;
}
