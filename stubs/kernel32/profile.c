/*
 * Stand-in for kernel32's GetPrivateProfileStringA and WritePrivateProfileStringA, a Windows DLL
 * that is not to be had here. It reads and writes real INI files: sections and keys match without
 * regard to case, and "\" in a file name is a path separator. Mono finds it through the dllmap
 * entries in RaldaTix.exe.config. Build: gcc -shared -fPIC -o libkernel32.so profile.c
 */
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

/* The file name with "\\" as a path separator. */
static void to_path(const char *file_name, char *path, size_t size)
{
    size_t i;

    for (i = 0; file_name[i] && i < size - 1; i++)
        path[i] = file_name[i] == '\\' ? '/' : file_name[i];
    path[i] = '\0';
}

static char *read_all(const char *file_name, long *length)
{
    char path[4096];
    FILE *f;
    char *text;

    to_path(file_name, path, sizeof path);
    f = fopen(path, "rb");
    *length = 0;
    if (!f)
        return calloc(1, 1);
    fseek(f, 0, SEEK_END);
    *length = ftell(f);
    fseek(f, 0, SEEK_SET);
    text = calloc(*length + 1, 1);
    *length = (long)fread(text, 1, *length, f);
    fclose(f);
    return text;
}

static const char *skip_blanks(const char *p, const char *end)
{
    while (p < end && (*p == ' ' || *p == '\t'))
        p++;
    return p;
}

/* Is the trimmed text [p, end) equal to name, without regard to case? */
static int same_name(const char *p, const char *end, const char *name)
{
    size_t n = strlen(name);
    p = skip_blanks(p, end);
    while (end > p && isspace((unsigned char)end[-1]))
        end--;
    return (size_t)(end - p) == n && strncasecmp(p, name, n) == 0;
}

/*
 * Finds the key in the section. On a hit, *value and *value_end bound its trimmed value and
 * *line_start, *line_end its whole line. *section_end is where the section ends (or NULL when
 * there is no such section). Returns 1 on a hit.
 */
static int find_key(const char *text, long length, const char *section, const char *key,
                    const char **line_start, const char **line_end, const char **value,
                    const char **value_end, const char **section_end)
{
    const char *p = text, *end = text + length;
    int in_section = 0;

    *section_end = NULL;
    while (p < end) {
        const char *eol = memchr(p, '\n', end - p);
        const char *next = eol ? eol + 1 : end;
        const char *q = skip_blanks(p, eol ? eol : end), *line_end_text = eol ? eol : end;

        if (line_end_text > p && line_end_text[-1] == '\r')
            line_end_text--;
        if (q < line_end_text && *q == '[') {
            const char *close = memchr(q, ']', line_end_text - q);
            if (in_section)
                return 0;
            in_section = close && same_name(q + 1, close, section);
            if (in_section)
                *section_end = next;
        } else if (in_section) {
            const char *equals = memchr(q, '=', line_end_text - q);
            if (equals && same_name(q, equals, key)) {
                const char *v = skip_blanks(equals + 1, line_end_text), *v_end = line_end_text;
                while (v_end > v && isspace((unsigned char)v_end[-1]))
                    v_end--;
                *line_start = p;
                *line_end = next;
                *value = v;
                *value_end = v_end;
                return 1;
            }
            if (q < line_end_text)
                *section_end = next;
        }
        p = next;
    }
    return 0;
}

/* Copies the value (or the default) cut to size - 1 characters; returns the number copied. */
int GetPrivateProfileStringA(const char *app_name, const char *key_name, const char *default_value,
                             char *returned, int size, const char *file_name)
{
    long length;
    char *text = read_all(file_name, &length);
    const char *line_start, *line_end, *value, *value_end, *section_end;
    size_t n;

    if (!find_key(text, length, app_name, key_name, &line_start, &line_end, &value, &value_end,
                  &section_end)) {
        value = default_value ? default_value : "";
        value_end = value + strlen(value);
    }
    n = value_end - value;
    if (size <= 0) {
        free(text);
        return 0;
    }
    if (n > (size_t)size - 1)
        n = size - 1;
    memcpy(returned, value, n);
    returned[n] = '\0';
    free(text);
    return (int)n;
}

/* Writes key=value into the section, creating the file, the section and the key as needed. */
int WritePrivateProfileStringA(const char *app_name, const char *key_name, const char *string,
                               const char *file_name)
{
    long length;
    char *text = read_all(file_name, &length);
    const char *line_start, *line_end, *value, *value_end, *section_end;
    const char *cut_start, *cut_end;
    char path[4096];
    FILE *f;

    to_path(file_name, path, sizeof path);
    if (find_key(text, length, app_name, key_name, &line_start, &line_end, &value, &value_end,
                 &section_end)) {
        cut_start = line_start;
        cut_end = line_end;
    } else {
        cut_start = cut_end = section_end ? section_end : text + length;
    }
    f = fopen(path, "wb");
    if (!f) {
        free(text);
        return 0;
    }
    fwrite(text, 1, cut_start - text, f);
    if (cut_start > text && cut_start[-1] != '\n')
        fputs("\r\n", f);
    if (!section_end)
        fprintf(f, "[%s]\r\n", app_name);
    fprintf(f, "%s=%s\r\n", key_name, string ? string : "");
    fwrite(cut_end, 1, text + length - cut_end, f);
    fclose(f);
    free(text);
    return 1;
}
