/* Stand-in for the parts of Windows' kernel32.dll that the program declares, for Mono on Linux
 * (loaded as libkernel32.so from the exe's folder): INI file reads and writes, RtlMoveMemory,
 * GetCurrentProcess, CloseHandle and SetLocalTime, which prints the request instead of changing
 * this machine's clock. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <stdint.h>

/* The program passes Windows paths such as StartupPath & "\onka.ini"; '\' separates folders. */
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
    char *native = unix_path(path), *text = NULL;
    FILE *f = fopen(native, "rb");
    free(native);
    if (f) {
        long n;
        fseek(f, 0, SEEK_END);
        n = ftell(f);
        fseek(f, 0, SEEK_SET);
        text = calloc(1, n + 1);
        if (fread(text, 1, n, f) != (size_t)n)
            text[0] = 0;
        fclose(f);
    }
    return text;
}

static const char *trim(char *s)
{
    char *end;
    while (*s == ' ' || *s == '\t')
        s++;
    end = s + strlen(s);
    while (end > s && (end[-1] == ' ' || end[-1] == '\t' || end[-1] == '\r'))
        *--end = 0;
    return s;
}

/* Walks the INI text. Returns the offset just past the section's last key line (or -1 when the
 * section is missing); sets *key_start and *key_end to the key's line when found and *value to a copy
 * of its value. */
static long find_key(const char *text, const char *section, const char *key,
                     long *key_start, long *key_end, char **value)
{
    long pos = 0, section_end = -1;
    int in_section = 0;
    *key_start = *key_end = -1;
    while (text && text[pos]) {
        long eol = pos;
        char *line, *eq;
        const char *name;
        while (text[eol] && text[eol] != '\n')
            eol++;
        line = strndup(text + pos, eol - pos);
        name = trim(line);
        if (name[0] == '[') {
            char *close = strchr(name, ']');
            if (close)
                *close = 0;
            in_section = strcasecmp(trim((char *)name + 1), section) == 0;
            if (in_section)
                section_end = text[eol] ? eol + 1 : eol;
        } else if (in_section) {
            if (*name)
                section_end = text[eol] ? eol + 1 : eol;
            eq = strchr(line, '=');
            if (eq && key) {
                *eq = 0;
                if (strcasecmp(trim(line), key) == 0 && *key_start < 0) {
                    *key_start = pos;
                    *key_end = text[eol] ? eol + 1 : eol;
                    if (value)
                        *value = strdup(trim(eq + 1));
                }
            }
        }
        free(line);
        pos = text[eol] ? eol + 1 : eol;
    }
    return section_end;
}

unsigned int GetPrivateProfileStringA(const char *section, const char *key, const char *def,
                                      char *buffer, unsigned int size, const char *file)
{
    char *text = read_all(file), *value = NULL;
    long ks, ke;
    const char *result;
    if (size == 0)
        return 0;
    if (text && section && key)
        find_key(text, section, key, &ks, &ke, &value);
    result = value ? value : (def ? def : "");
    strncpy(buffer, result, size - 1);
    buffer[size - 1] = 0;
    free(value);
    free(text);
    return (unsigned int)strlen(buffer);
}

int WritePrivateProfileStringA(const char *section, const char *key, const char *value, const char *file)
{
    char *text = read_all(file), *native, *line;
    long ks, ke, section_end;
    FILE *f;
    if (!section || !key)
        return 0;
    if (!text)
        text = calloc(1, 1);
    section_end = find_key(text, section, key, &ks, &ke, NULL);
    line = malloc(strlen(key) + strlen(value ? value : "") + 4);
    sprintf(line, "%s=%s\r\n", key, value ? value : "");
    native = unix_path(file);
    f = fopen(native, "wb");
    free(native);
    if (!f) {
        free(line);
        free(text);
        return 0;
    }
    if (ks >= 0) {
        fwrite(text, 1, ks, f);
        fputs(line, f);
        fputs(text + ke, f);
    } else if (section_end >= 0) {
        fwrite(text, 1, section_end, f);
        if (section_end > 0 && text[section_end - 1] != '\n')
            fputs("\r\n", f);
        fputs(line, f);
        fputs(text + section_end, f);
    } else {
        fputs(text, f);
        if (text[0] && text[strlen(text) - 1] != '\n')
            fputs("\r\n", f);
        fprintf(f, "[%s]\r\n", section);
        fputs(line, f);
    }
    fclose(f);
    free(line);
    free(text);
    return 1;
}

void RtlMoveMemory(void *dst, const void *src, size_t length)
{
    memmove(dst, src, length);
}

intptr_t GetCurrentProcess(void)
{
    return -1;
}

int CloseHandle(intptr_t handle)
{
    (void)handle;
    return 1;
}

typedef struct {
    uint16_t year, month, day_of_week, day, hour, minute, second, milliseconds;
} SYSTEMTIME;

int SetLocalTime(const SYSTEMTIME *time)
{
    fprintf(stderr, "SetLocalTime %04u-%02u-%02u %02u:%02u:%02u.%03u (stand-in: the clock is not changed)\n",
            time->year, time->month, time->day, time->hour, time->minute, time->second, time->milliseconds);
    return 1;
}
