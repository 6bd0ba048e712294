/* Stand-in for the two functions of Windows' kernel32 that Form1 declares,
   GetPrivateProfileStringW and WritePrivateProfileStringW: INI files of [Section] and
   Key=Value lines, names matched without regard to case. Built as libkernel32.so, where
   Mono looks for Lib "kernel32"; Mono hands each string over as UTF-8. */
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

/* Opens the INI file, backslashes in its name taken as slashes. */
static FILE *open_ini(const char *name, const char *mode)
{
    char path[4096], *c;
    snprintf(path, sizeof path, "%s", name);
    for (c = path; *c; c++)
        if (*c == '\\')
            *c = '/';
    return fopen(path, mode);
}

static char *trim(char *s)
{
    char *end;
    while (isspace((unsigned char)*s))
        s++;
    end = s + strlen(s);
    while (end > s && isspace((unsigned char)end[-1]))
        *--end = '\0';
    return s;
}

/* 1 for the header of section, 0 for another header, -1 for a line that is no header. */
static int header(const char *line, const char *section)
{
    char buf[4096], *s, *end;
    snprintf(buf, sizeof buf, "%s", line);
    s = trim(buf);
    if (*s != '[' || !(end = strchr(s, ']')))
        return -1;
    *end = '\0';
    return strcasecmp(trim(s + 1), section) == 0;
}

/* 1 when line (cut up in place) sets key; *value is then its value. */
static int sets(char *line, const char *key, char **value)
{
    char *eq = strchr(line, '=');
    if (!eq)
        return 0;
    *eq = '\0';
    *value = trim(eq + 1);
    return strcasecmp(trim(line), key) == 0;
}

int GetPrivateProfileStringW(const char *section, const char *key, const char *fallback,
                             char *returned, int size, const char *file)
{
    char line[4096], *value;
    const char *found = fallback ? fallback : "";
    int in = 0, h, n;
    FILE *f = open_ini(file, "r");
    if (f) {
        while (fgets(line, sizeof line, f)) {
            if ((h = header(line, section)) >= 0)
                in = h;
            else if (in && sets(line, key, &value)) {
                found = value;
                break;
            }
        }
        fclose(f);
    }
    if (size <= 0)
        return 0;
    n = strlen(found);
    if (n > size - 1)
        n = size - 1;
    memcpy(returned, found, n);
    returned[n] = '\0';
    return n;
}

int WritePrivateProfileStringW(const char *section, const char *key, const char *string, const char *file)
{
    char line[4096], copy[4096], *value, *text = NULL;
    size_t len = 0;
    int in = 0, seen = 0, done = 0, h;
    FILE *f = open_ini(file, "r"), *out = open_memstream(&text, &len);
    if (f) {
        while (fgets(line, sizeof line, f)) {
            strcpy(copy, line);
            if ((h = header(line, section)) >= 0) {
                if (in && !done) /* the key was not in its section: it goes at the section's end */
                    done = fprintf(out, "%s=%s\r\n", key, string) > 0;
                in = h;
                seen |= h;
            } else if (in && !done && sets(copy, key, &value)) {
                done = fprintf(out, "%s=%s\r\n", key, string) > 0;
                continue;
            }
            fputs(line, out);
        }
        fclose(f);
    }
    fflush(out);
    if (!done) {
        if (len && text[len - 1] != '\n')
            fputs("\r\n", out);
        if (!seen)
            fprintf(out, "[%s]\r\n", section);
        fprintf(out, "%s=%s\r\n", key, string);
    }
    fclose(out);
    if (!(f = open_ini(file, "w"))) {
        free(text);
        return 0;
    }
    fwrite(text, 1, len, f);
    free(text);
    return fclose(f) == 0;
}
