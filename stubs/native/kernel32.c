/* Stand-in for the two Windows kernel32 profile calls the code makes (GetPrivateProfileStringA,
 * WritePrivateProfileStringA): reads and writes real INI files. A "\" in a path is read as "/". */
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

#define LINE_MAX_LEN 4096

static void unix_path(const char *in, char *out, size_t size)
{
    size_t i;
    for (i = 0; in[i] && i + 1 < size; i++)
        out[i] = in[i] == '\\' ? '/' : in[i];
    out[i] = '\0';
}

static char *trim(char *s)
{
    char *end;
    while (isspace((unsigned char)*s)) s++;
    end = s + strlen(s);
    while (end > s && isspace((unsigned char)end[-1])) *--end = '\0';
    return s;
}

/* 1 when the line is the header of the section, 0 when it is another header, -1 otherwise. */
static int section_header(const char *line, const char *section)
{
    char buf[LINE_MAX_LEN], *t, *close;
    strncpy(buf, line, sizeof buf - 1);
    buf[sizeof buf - 1] = '\0';
    t = trim(buf);
    if (*t != '[' || !(close = strchr(t, ']'))) return -1;
    *close = '\0';
    return strcasecmp(trim(t + 1), section) == 0;
}

/* The value of the line when it sets the key, else NULL. */
static char *key_value(char *line, const char *key)
{
    char *eq = strchr(line, '=');
    char name[LINE_MAX_LEN];
    size_t n;
    if (!eq) return NULL;
    n = (size_t)(eq - line) < sizeof name - 1 ? (size_t)(eq - line) : sizeof name - 1;
    memcpy(name, line, n);
    name[n] = '\0';
    return strcasecmp(trim(name), key) == 0 ? trim(eq + 1) : NULL;
}

unsigned int GetPrivateProfileStringA(const char *app, const char *key, const char *def,
                                      char *ret, unsigned int size, const char *file)
{
    char path[LINE_MAX_LEN], line[LINE_MAX_LEN];
    const char *found = def ? def : "";
    char value[LINE_MAX_LEN];
    int in_section = 0;
    FILE *f;
    size_t n;

    if (!ret || size == 0) return 0;
    unix_path(file, path, sizeof path);
    if (app && key && (f = fopen(path, "r"))) {
        while (fgets(line, sizeof line, f)) {
            int h = section_header(line, app);
            char *v;
            if (h >= 0) { in_section = h; continue; }
            if (in_section && (v = key_value(line, key))) {
                strncpy(value, v, sizeof value - 1);
                value[sizeof value - 1] = '\0';
                found = value;
                break;
            }
        }
        fclose(f);
    }
    n = strlen(found);
    if (n > size - 1) n = size - 1;
    memcpy(ret, found, n);
    ret[n] = '\0';
    return (unsigned int)n;
}

int WritePrivateProfileStringA(const char *app, const char *key, const char *value, const char *file)
{
    char path[LINE_MAX_LEN], line[LINE_MAX_LEN], copy[LINE_MAX_LEN];
    char *text = NULL;
    size_t len = 0, cap = 0;
    int in_section = 0, seen_section = 0, written = 0;
    FILE *f;

    if (!app || !key) return 0;
    unix_path(file, path, sizeof path);

#define APPEND(s) do { size_t l_ = strlen(s); \
        if (len + l_ + 1 > cap) { cap = (len + l_ + 1) * 2; text = realloc(text, cap); } \
        memcpy(text + len, s, l_ + 1); len += l_; } while (0)
#define APPEND_KEY() do { if (value) { APPEND(key); APPEND("="); APPEND(value); APPEND("\n"); } written = 1; } while (0)

    APPEND("");
    if ((f = fopen(path, "r"))) {
        while (fgets(line, sizeof line, f)) {
            int h;
            if (line[0] && line[strlen(line) - 1] != '\n') strcat(line, "\n");
            h = section_header(line, app);
            if (h >= 0) {
                if (in_section && !written) APPEND_KEY();
                in_section = h;
                seen_section |= h;
            } else if (in_section && !written) {
                strcpy(copy, line);
                if (key_value(copy, key)) { APPEND_KEY(); continue; }
            }
            APPEND(line);
        }
        fclose(f);
    }
    if (!written) {
        if (!seen_section) { APPEND("["); APPEND(app); APPEND("]\n"); }
        APPEND_KEY();
    }
    if (!(f = fopen(path, "w"))) { free(text); return 0; }
    fputs(text, f);
    fclose(f);
    free(text);
    return 1;
}
