/*
 * Stand-in for Windows' kernel32, which can't be had off Windows. It gives Mono the three calls
 * that src/WinAPI.vb declares: GetTickCount, WritePrivateProfileStringA and
 * GetPrivateProfileStringA. Built as libkernel32.so.
 */
#include <ctype.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <time.h>

/* Milliseconds since boot; wraps as the Windows call does. */
uint32_t GetTickCount(void)
{
    struct timespec now;
    clock_gettime(CLOCK_MONOTONIC, &now);
    return (uint32_t)(now.tv_sec * 1000ULL + now.tv_nsec / 1000000);
}

/* The whole file with a closing NUL; empty when the file is missing. */
static char *read_all(const char *path)
{
    FILE *file = fopen(path, "rb");
    long size = 0;
    char *text;
    if (file) { fseek(file, 0, SEEK_END); size = ftell(file); rewind(file); }
    text = calloc(size + 1, 1);
    if (file) { fread(text, 1, size, file); fclose(file); }
    return text;
}

/* Finds the line that starts at line; *next is the start of the line after it. */
static char *line_end(char *line, char **next)
{
    char *end = strchr(line, '\n');
    *next = end ? end + 1 : line + strlen(line);
    return end ? end : *next;
}

static int same_name(const char *name, const char *end, const char *wanted)
{
    return (size_t)(end - name) == strlen(wanted) && strncasecmp(name, wanted, end - name) == 0;
}

/* Whether the line is a "[section]" header; *match tells whether it is the wanted one. */
static int is_header(char *line, char *end, const char *section, int *match)
{
    char *close;
    while (line < end && isspace((unsigned char)*line)) line++;
    if (line == end || *line != '[' || !(close = memchr(line, ']', end - line))) return 0;
    *match = same_name(line + 1, close, section);
    return 1;
}

/* The value of a "key=value" line whose key is the wanted one, else NULL. */
static char *key_value(char *line, char *end, const char *key)
{
    char *equals, *name_end;
    while (line < end && isspace((unsigned char)*line)) line++;
    if (!(equals = memchr(line, '=', end - line))) return NULL;
    for (name_end = equals; name_end > line && isspace((unsigned char)name_end[-1]); name_end--) ;
    if (!same_name(line, name_end, key)) return NULL;
    for (equals++; equals < end && (*equals == ' ' || *equals == '\t'); equals++) ;
    return equals;
}

/* Writes key=value under [section], or deletes the whole section when key is NULL. */
int WritePrivateProfileStringA(const char *section, const char *key, const char *value, const char *path)
{
    char *text = read_all(path), *line, *next, *end;
    int inside = 0, written = 0, match, ok;
    FILE *file = fopen(path, "wb");
    if (!file) { free(text); return 0; }
    for (line = text; *line; line = next) {
        end = line_end(line, &next);
        if (is_header(line, end, section, &match)) {
            if (inside && key && !written) written = fprintf(file, "%s=%s\n", key, value);
            inside = match;
        } else if (inside && key && key_value(line, end, key)) {
            if (!written) written = fprintf(file, "%s=%s\n", key, value);
            continue;
        }
        if (!inside || key) fwrite(line, 1, next - line, file);
    }
    if (key && !written) {
        if (line > text && line[-1] != '\n') fputc('\n', file);
        if (!inside) fprintf(file, "[%s]\n", section);
        fprintf(file, "%s=%s\n", key, value);
    }
    ok = fclose(file) == 0;
    free(text);
    return ok;
}

/* Copies the key's value, or lpDefault, into buffer; returns the count copied. */
int GetPrivateProfileStringA(const char *section, const char *key, const char *fallback,
                             char *buffer, int size, const char *path)
{
    char *text = read_all(path), *line, *next, *end, *value = NULL, *value_end = NULL;
    int inside = 0, match, count;
    for (line = text; *line && !value; line = next) {
        end = line_end(line, &next);
        if (is_header(line, end, section, &match)) inside = match;
        else if (inside && (value = key_value(line, end, key))) value_end = end;
    }
    if (!value) { value = (char *)(fallback ? fallback : ""); value_end = value + strlen(value); }
    while (value_end > value && isspace((unsigned char)value_end[-1])) value_end--;
    count = value_end - value < size - 1 ? (int)(value_end - value) : size - 1;
    if (count < 0) count = 0;
    if (size > 0) { memcpy(buffer, value, count); buffer[count] = '\0'; }
    free(text);
    return count;
}
