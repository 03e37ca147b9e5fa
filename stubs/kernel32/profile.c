/*
 * Stand-in for the Windows API: GetPrivateProfileStringA and WritePrivateProfileStringA from
 * KERNEL32.DLL, which ini.vb declares, for running the program under Mono on Linux.
 * Load it with LD_PRELOAD; Mono then finds these two entry points in the process.
 * Settings files are plain text: "[section]" lines and "key=value" lines under them.
 * A '\' in the file name is read as '/'.
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

static char *unix_path(const char *name)
{
    char *path = strdup(name), *p;
    for (p = path; *p; p++)
        if (*p == '\\')
            *p = '/';
    return path;
}

static char *trim(char *s)
{
    char *end = s + strlen(s);
    while (*s == ' ' || *s == '\t')
        s++;
    while (end > s && strchr(" \t\r\n", end[-1]))
        end--;
    *end = '\0';
    return s;
}

/* Is the line "[section]"? Names are compared without case, as on Windows. */
static int is_section(const char *line, const char *section)
{
    char buf[1024], *s;
    snprintf(buf, sizeof buf, "%s", line);
    s = trim(buf);
    size_t n = strlen(s);
    if (n < 2 || s[0] != '[' || s[n - 1] != ']')
        return 0;
    s[n - 1] = '\0';
    return section == NULL || strcasecmp(trim(s + 1), section) == 0;
}

/* If the line is "key=value", returns the value's start in the line, else NULL. */
static const char *key_value(const char *line, const char *key)
{
    const char *eq = strchr(line, '=');
    char buf[1024];
    if (eq == NULL || (size_t)(eq - line) >= sizeof buf)
        return NULL;
    memcpy(buf, line, eq - line);
    buf[eq - line] = '\0';
    return strcasecmp(trim(buf), key) == 0 ? eq + 1 : NULL;
}

unsigned int GetPrivateProfileStringA(const char *section, const char *key, const char *def,
                                      char *out, unsigned int size, const char *file)
{
    char line[4096], value[4096];
    const char *found = NULL;
    int in_section = 0;
    char *path = unix_path(file);
    FILE *f = fopen(path, "r");
    free(path);

    snprintf(value, sizeof value, "%s", def ? def : "");
    if (f != NULL) {
        while (!found && fgets(line, sizeof line, f)) {
            if (is_section(line, NULL))
                in_section = is_section(line, section);
            else if (in_section && (found = key_value(line, key)) != NULL)
                snprintf(value, sizeof value, "%s", found);
        }
        fclose(f);
    }
    if (size == 0)
        return 0;
    char *v = trim(value);
    size_t n = strlen(v);
    if (n > size - 1)
        n = size - 1;
    memcpy(out, v, n);
    out[n] = '\0';
    return (unsigned int)n;
}

int WritePrivateProfileStringA(const char *section, const char *key, const char *value,
                               const char *file)
{
    char line[4096];
    char *path = unix_path(file);
    FILE *f = fopen(path, "r");
    size_t cap = 4096, len = 0;
    char *text = malloc(cap);
    int in_section = 0, seen_section = 0, done = 0;

    /* The new file is built in memory, then written over the old one. */
#define ADD(s) do { size_t l_ = strlen(s); \
        while (len + l_ + 1 > cap) text = realloc(text, cap *= 2); \
        memcpy(text + len, s, l_ + 1); len += l_; } while (0)
#define ADD_KEY() do { ADD(key); ADD("="); ADD(value); ADD("\n"); done = 1; } while (0)

    text[0] = '\0';
    if (f != NULL) {
        while (fgets(line, sizeof line, f)) {
            if (is_section(line, NULL)) {
                if (in_section && !done)
                    ADD_KEY();
                in_section = is_section(line, section);
                seen_section |= in_section;
            } else if (in_section && !done && key_value(line, key) != NULL) {
                ADD_KEY();
                continue;
            }
            ADD(line);
            if (line[strlen(line) - 1] != '\n')
                ADD("\n");
        }
        fclose(f);
    }
    if (!done) {
        if (!seen_section) {
            ADD("[");
            ADD(section);
            ADD("]\n");
        }
        ADD_KEY();
    }
    f = fopen(path, "w");
    free(path);
    if (f != NULL) {
        fputs(text, f);
        fclose(f);
    }
    free(text);
    return f != NULL;
}
