/* Stand-in for KERNEL32's GetPrivateProfileStringA and WritePrivateProfileStringA, which
 * PrivateProfileString.vb declares and which can't be had off Windows. Mono finds it through the
 * dllmap in sheetNm.exe.config. An INI file holds "[section]" lines and "key=value" lines; section
 * and key names are compared without case. Paths come in Windows form, so '\' is read as '/'.
 * Mono hands each String of a Declare over as a UTF-8 buffer and reads it back after the call, as
 * many bytes as the string had characters, which fails on a multi-byte character. The callers
 * never read their inputs again, so each input buffer is cleared once it has been used. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

/* Reads the file named in Windows form into a new NUL-terminated text, empty when it is missing. */
static char *load(const char *name, char *path)
{
    FILE *f;
    char *text, *p;
    long n = 0;

    for (p = path; (*p = *name == '\\' ? '/' : *name) != '\0'; p++, name++)
        ;
    f = fopen(path, "rb");
    if (f != NULL && fseek(f, 0, SEEK_END) == 0) {
        n = ftell(f);
        rewind(f);
    }
    text = calloc(n + 1, 1);
    if (f != NULL) {
        n = fread(text, 1, n, f);
        fclose(f);
    }
    return text;
}

/* Returns the start of key's line in section, or NULL. *end is set past that line; when the key
 * is missing, past the section's last entry; and to NULL when there is no such section. */
static char *find(char *text, const char *section, const char *key, char **end)
{
    char *line, *next, *eq;
    size_t len, n;
    int in = 0;

    *end = NULL;
    for (line = text; *line != '\0'; line = next) {
        len = strcspn(line, "\r\n");
        next = line + len;
        if (*next == '\r')
            next++;
        if (*next == '\n')
            next++;
        if (*line == '[') {
            n = strlen(section);
            in = len >= n + 2 && line[n + 1] == ']' && strncasecmp(line + 1, section, n) == 0;
            if (in)
                *end = next;
        } else if (in && len > 0) {
            *end = next;
            eq = memchr(line, '=', len);
            if (eq != NULL && (size_t)(eq - line) == strlen(key) && strncasecmp(line, key, eq - line) == 0)
                return line;
        }
    }
    return NULL;
}

static void clear(char *s)
{
    memset(s, 0, strlen(s));
}

int GetPrivateProfileStringA(char *app, char *key, char *def, char *buf, int size, char *file)
{
    char path[strlen(file) + 1];
    char *text = load(file, path), *end, *line = find(text, app, key, &end);
    char *value = line != NULL ? strchr(line, '=') + 1 : def;
    size_t len = line != NULL ? strcspn(value, "\r\n") : strlen(def);

    if (len > (size_t)size - 1)
        len = size - 1;
    memcpy(buf, value, len);
    buf[len] = '\0';
    free(text);
    clear(app);
    clear(key);
    clear(def);
    clear(file);
    return (int)len;
}

int WritePrivateProfileStringA(char *app, char *key, char *value, char *file)
{
    char path[strlen(file) + 1];
    char *text = load(file, path), *end, *line = find(text, app, key, &end);
    char *from = line != NULL ? line : end != NULL ? end : text + strlen(text);
    FILE *f = fopen(path, "wb");

    if (f != NULL) {
        fwrite(text, 1, from - text, f);
        if (from > text && from[-1] != '\n')
            fputc('\n', f);
        if (end == NULL)
            fprintf(f, "[%s]\n", app);
        fprintf(f, "%s=%s\n", key, value);
        fputs(end != NULL ? end : from, f);
        fclose(f);
    }
    free(text);
    clear(app);
    clear(key);
    clear(value);
    clear(file);
    return f != NULL;
}
