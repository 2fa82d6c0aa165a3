/* Stand-in for the two INI functions of Windows' kernel32 that the add-in's settings call,
 * GetPrivateProfileString and WritePrivateProfileString; Mono has neither. A plain replacement
 * built as libkernel32.so, which iPDF.dll.config maps "kernel32.dll" to. It reads and writes the
 * INI format: [section] lines, then key=value lines; names match in any letter case. */
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

/* The whole file as one string; an empty string when it can't be read. */
static char *read_all(const char *file)
{
    FILE *f = fopen(file, "rb");
    long n = 0;
    char *text;
    if (f) {
        fseek(f, 0, SEEK_END);
        n = ftell(f);
        fseek(f, 0, SEEK_SET);
    }
    text = calloc(n + 1, 1);
    if (f) {
        n = (long)fread(text, 1, n, f);
        text[n] = 0;
        fclose(f);
    }
    return text;
}

/* Trims a span in place: *start and *end move inward past white space. */
static void trim(const char **start, const char **end)
{
    while (*start < *end && isspace((unsigned char)**start)) (*start)++;
    while (*end > *start && isspace((unsigned char)(*end)[-1])) (*end)--;
}

static int same(const char *start, const char *end, const char *name)
{
    size_t n = strlen(name);
    return (size_t)(end - start) == n && strncasecmp(start, name, n) == 0;
}

/* For one line [start, end): 1 when it is a section header, with its name in name .. name_end;
 * 2 when it is a key=value line, with the key in name .. name_end and the value in value .. value_end. */
static int parse_line(const char *start, const char *end, const char **name, const char **name_end,
                      const char **value, const char **value_end)
{
    const char *eq;
    trim(&start, &end);
    if (start < end && *start == '[') {
        const char *close = memchr(start, ']', end - start);
        if (!close) return 0;
        *name = start + 1;
        *name_end = close;
        trim(name, name_end);
        return 1;
    }
    eq = memchr(start, '=', end - start);
    if (!eq || *start == ';') return 0;
    *name = start;
    *name_end = eq;
    *value = eq + 1;
    *value_end = end;
    trim(name, name_end);
    trim(value, value_end);
    return 2;
}

int GetPrivateProfileString(const char *section, const char *key, const char *def,
                            char *buffer, int size, const char *file)
{
    char *text = read_all(file);
    const char *line = text, *found = NULL, *found_end = NULL;
    int in_section = 0, n;
    while (*line && !found) {
        const char *end = strchr(line, '\n'), *name, *name_end, *value, *value_end;
        if (!end) end = line + strlen(line);
        switch (parse_line(line, end, &name, &name_end, &value, &value_end)) {
        case 1: in_section = same(name, name_end, section); break;
        case 2: if (in_section && same(name, name_end, key)) { found = value; found_end = value_end; } break;
        }
        line = *end ? end + 1 : end;
    }
    if (!found) {
        found = def ? def : "";
        found_end = found + strlen(found);
    }
    n = (int)(found_end - found);
    if (n > size - 1) n = size - 1;
    if (n < 0) n = 0;
    if (size > 0) {
        memcpy(buffer, found, n);
        buffer[n] = 0;
    }
    free(text);
    return n;
}

/* Replaces the key's line, or adds it at the end of its section, or adds the section at the end
 * of the file; a NULL value removes the key. Returns 1 when the file was written, else 0. */
long WritePrivateProfileString(const char *section, const char *key, const char *value, const char *file)
{
    char *text = read_all(file);
    const char *line = text;
    int in_section = 0, done = 0;
    FILE *out;
    size_t cap = strlen(text) + strlen(section) + strlen(key) + (value ? strlen(value) : 0) + 16;
    char *result = malloc(cap);
    result[0] = 0;
    while (*line) {
        const char *end = strchr(line, '\n'), *name, *name_end, *value_start, *value_end;
        int kind;
        if (!end) end = line + strlen(line);
        kind = parse_line(line, end, &name, &name_end, &value_start, &value_end);
        if (kind == 1) {
            if (in_section && !done && value) {
                sprintf(result + strlen(result), "%s=%s\r\n", key, value);
                done = 1;
            }
            in_section = same(name, name_end, section);
        }
        if (kind == 2 && in_section && same(name, name_end, key)) {
            if (!done && value) sprintf(result + strlen(result), "%s=%s\r\n", key, value);
            done = 1;
        } else {
            strncat(result, line, end - line);
            if (*end) strcat(result, "\n");
            else if (end > line) strcat(result, "\r\n");
        }
        line = *end ? end + 1 : end;
    }
    if (!done && value) {
        if (!in_section) sprintf(result + strlen(result), "[%s]\r\n", section);
        sprintf(result + strlen(result), "%s=%s\r\n", key, value);
    }
    out = fopen(file, "wb");
    if (out) {
        fputs(result, out);
        fclose(out);
    }
    free(text);
    free(result);
    return out != NULL;
}
