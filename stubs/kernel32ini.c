/*
 * Stand-in for the two settings-file calls of KERNEL32.DLL that the programs make
 * (GetPrivateProfileStringA / GetPrivateProfileString and WritePrivateProfileStringA).
 * Mono has no KERNEL32.DLL; stubs/app.config maps it to this library, built as
 * libkernel32ini.so beside the programs.  INI files: "[section]" lines, "key=value" lines;
 * section and key names compare without case.  The path may carry backslashes.
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <ctype.h>

static char *unix_path(const char *path)
{
    char *p = strdup(path), *c;
    for (c = p; *c; c++)
        if (*c == '\\')
            *c = '/';
    return p;
}

static char *read_all(const char *path)
{
    char *file_name = unix_path(path), *text = NULL;
    FILE *f = fopen(file_name, "rb");
    long n;
    free(file_name);
    if (!f)
        return NULL;
    fseek(f, 0, SEEK_END);
    n = ftell(f);
    fseek(f, 0, SEEK_SET);
    text = calloc(n + 1, 1);
    if (fread(text, 1, n, f) != (size_t)n)
        text[0] = 0;
    fclose(f);
    return text;
}

static const char *trim(const char *s, const char *end, size_t *len)
{
    while (s < end && isspace((unsigned char)*s))
        s++;
    while (end > s && isspace((unsigned char)end[-1]))
        end--;
    *len = end - s;
    return s;
}

/* Finds key in section.  Returns the start of the key's line (or where a new key goes,
 * with *found 0) and sets the value's span; NULL when the section is missing. */
static const char *find_key(const char *text, const char *section, const char *key,
                            int *found, const char **value, size_t *value_len)
{
    const char *line = text, *insert = NULL;
    int in_section = 0;
    *found = 0;
    while (*line) {
        const char *eol = strchr(line, '\n'), *s;
        size_t len;
        if (!eol)
            eol = line + strlen(line);
        s = trim(line, eol, &len);
        if (len && s[0] == '[') {
            const char *close = memchr(s, ']', len);
            if (in_section)
                return insert;
            in_section = close && (size_t)(close - s - 1) == strlen(section)
                         && strncasecmp(s + 1, section, close - s - 1) == 0;
            if (in_section)
                insert = *eol ? eol + 1 : eol;
        } else if (in_section && len) {
            const char *eq = memchr(s, '=', len);
            size_t name_len;
            if (eq) {
                const char *name = trim(s, eq, &name_len);
                if (name_len == strlen(key) && strncasecmp(name, key, name_len) == 0) {
                    *found = 1;
                    *value = trim(eq + 1, s + len, value_len);
                    return line;
                }
            }
            insert = *eol ? eol + 1 : eol;
        }
        line = *eol ? eol + 1 : eol;
    }
    return insert;
}

int GetPrivateProfileStringA(const char *section, const char *key, const char *def,
                             char *buffer, int size, const char *path)
{
    char *text = read_all(path);
    const char *value = def ? def : "";
    size_t len = strlen(value);
    int found = 0;
    if (text)
        find_key(text, section, key, &found, &value, &len);
    if (!found) {
        value = def ? def : "";
        len = strlen(value);
    }
    if (size <= 0) {
        free(text);
        return 0;
    }
    if (len > (size_t)size - 1)
        len = size - 1;
    memcpy(buffer, value, len);
    buffer[len] = 0;
    free(text);
    return (int)len;
}

int GetPrivateProfileString(const char *section, const char *key, const char *def,
                            char *buffer, int size, const char *path)
{
    return GetPrivateProfileStringA(section, key, def, buffer, size, path);
}

int WritePrivateProfileStringA(const char *section, const char *key, const char *value,
                               const char *path)
{
    char *text = read_all(path), *file_name;
    const char *at, *old_value;
    size_t old_len;
    int found;
    FILE *f;
    if (!text)
        text = calloc(1, 1);
    at = find_key(text, section, key, &found, &old_value, &old_len);
    file_name = unix_path(path);
    f = fopen(file_name, "wb");
    free(file_name);
    if (!f) {
        free(text);
        return 0;
    }
    if (!at) {                     /* no such section: append it */
        fputs(text, f);
        if (*text && text[strlen(text) - 1] != '\n')
            fputs("\r\n", f);
        fprintf(f, "[%s]\r\n%s=%s\r\n", section, key, value);
    } else if (found) {            /* replace the key's line */
        const char *eol = strchr(at, '\n');
        fwrite(text, 1, at - text, f);
        fprintf(f, "%s=%s\r\n", key, value);
        if (eol)
            fputs(eol + 1, f);
    } else {                       /* add the key at the end of its section */
        fwrite(text, 1, at - text, f);
        if (at > text && at[-1] != '\n')
            fputs("\r\n", f);
        fprintf(f, "%s=%s\r\n", key, value);
        fputs(at, f);
    }
    fclose(f);
    free(text);
    return 1;
}
