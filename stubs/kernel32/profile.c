/* Stand-in for the Windows profile functions of kernel32 (GetPrivateProfileStringA and
 * WritePrivateProfileStringA), which Mono does not have. Built into libkernel32profile.so beside
 * TOPUpdate.exe; App.config maps kernel32.dll to it. Files are plain ini text: "[section]" headers
 * and "key=value" lines; section and key names match without regard to case, and "\" in a path is
 * read as "/". */
#define _GNU_SOURCE
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <ctype.h>

static char *unix_path(const char *file)
{
    char *path = strdup(file), *p;
    for (p = path; *p; p++)
        if (*p == '\\')
            *p = '/';
    return path;
}

/* Cuts the line's end and surrounding blanks; returns the first character kept. */
static char *trim(char *s)
{
    char *end = s + strlen(s);
    while (end > s && isspace((unsigned char)end[-1]))
        *--end = '\0';
    while (isspace((unsigned char)*s))
        s++;
    return s;
}

/* Sorts a trimmed line, cutting it in place: a header "[name]", with its name in *name; a key line,
 * with its key in *name and its value in *value; anything else. */
enum kind { HEADER, KEY, OTHER };

static enum kind parse(char *s, char **name, char **value)
{
    char *end = strchr(s, ']'), *eq = strchr(s, '=');
    if (*s == '[' && end != NULL) {
        *end = '\0';
        *name = trim(s + 1);
        return HEADER;
    }
    if (eq == NULL)
        return OTHER;
    *eq = '\0';
    *name = trim(s);
    *value = trim(eq + 1);
    return KEY;
}

int GetPrivateProfileStringA(const char *section, const char *key, const char *def,
                             char *buffer, int size, const char *file)
{
    char *path = unix_path(file), *line = NULL, *name, *value, *found = NULL;
    size_t cap = 0;
    int in_section = 0, n;
    enum kind k;
    FILE *f = fopen(path, "r");
    while (f != NULL && found == NULL && getline(&line, &cap, f) >= 0) {
        k = parse(trim(line), &name, &value);
        if (k == HEADER)
            in_section = strcasecmp(name, section) == 0;
        else if (k == KEY && in_section && strcasecmp(name, key) == 0)
            found = value;
    }
    if (found == NULL)
        found = (char *)def;
    n = (int)strlen(found);
    if (n > size - 1)
        n = size - 1;
    memcpy(buffer, found, n);
    buffer[n] = '\0';
    free(line);
    free(path);
    if (f != NULL)
        fclose(f);
    return n;
}

int WritePrivateProfileStringA(const char *section, const char *key, const char *value,
                               const char *file)
{
    char *path = unix_path(file), *line = NULL, **lines = NULL, *copy, *name, *val;
    size_t cap = 0, n = 0, i;
    long replace = -1, insert = -1;
    int in_section = 0;
    enum kind k;
    FILE *f = fopen(path, "r");
    while (f != NULL && getline(&line, &cap, f) >= 0) {
        lines = realloc(lines, (n + 1) * sizeof *lines);
        lines[n++] = strdup(trim(line));
    }
    if (f != NULL)
        fclose(f);
    /* The key's line in its section is replaced; else the key goes after the section's last line
     * that is not blank; else the section is added at the end. */
    for (i = 0; i < n && replace < 0; i++) {
        copy = strdup(lines[i]);
        k = parse(copy, &name, &val);
        if (k == HEADER && insert >= 0) {
            free(copy);
            break;
        }
        if (k == HEADER)
            in_section = strcasecmp(name, section) == 0;
        if (in_section && k == KEY && strcasecmp(name, key) == 0)
            replace = (long)i;
        else if (in_section && *lines[i] != '\0')
            insert = (long)i;
        free(copy);
    }
    f = fopen(path, "w");
    for (i = 0; f != NULL && i < n; i++) {
        if ((long)i == replace)
            fprintf(f, "%s=%s\r\n", key, value);
        else
            fprintf(f, "%s\r\n", lines[i]);
        if ((long)i == insert && replace < 0)
            fprintf(f, "%s=%s\r\n", key, value);
    }
    if (f != NULL && insert < 0 && replace < 0)
        fprintf(f, "[%s]\r\n%s=%s\r\n", section, key, value);
    for (i = 0; i < n; i++)
        free(lines[i]);
    free(lines);
    free(line);
    free(path);
    return f != NULL && fclose(f) == 0;
}
