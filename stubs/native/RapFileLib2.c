/* Stand-in for the maker's RapFileLib2.dll, whose decoder can't be had. It reads its own plain
 * format: a data file holds one or more blocks in the matrix CSV format (date line, longitude line,
 * one line per latitude), separated by one blank line; block k is hour index k. A "\" in a path is
 * read as "/". */
#include <ctype.h>
#include <stdio.h>
#include <string.h>

#define LINE_MAX_LEN 65536

static void unix_path(const char *in, char *out, size_t size)
{
    size_t i;
    for (i = 0; in[i] && i + 1 < size; i++)
        out[i] = in[i] == '\\' ? '/' : in[i];
    out[i] = '\0';
}

static int blank(const char *s)
{
    while (*s && isspace((unsigned char)*s)) s++;
    return *s == '\0';
}

/* Walks the blocks of the file; copies block `want` to `out` when it is not NULL.
 * Returns the number of blocks, or -1 when the file can't be read. */
static int walk_blocks(const char *in_file, int want, FILE *out)
{
    char path[4096];
    static char line[LINE_MAX_LEN];
    int count = 0, in_block = 0;
    FILE *f;

    unix_path(in_file, path, sizeof path);
    if (!(f = fopen(path, "r"))) return -1;
    while (fgets(line, sizeof line, f)) {
        if (blank(line)) { in_block = 0; continue; }
        if (!in_block) { in_block = 1; count++; }
        if (out && count - 1 == want) {
            size_t n = strlen(line);
            while (n > 0 && (line[n - 1] == '\n' || line[n - 1] == '\r')) line[--n] = '\0';
            fprintf(out, "%s\r\n", line);
        }
    }
    fclose(f);
    return count;
}

int Get_TimeIndex_Count(const char *in_file)
{
    int count = walk_blocks(in_file, -1, NULL);
    return count > 0 ? count : -1;
}

int Read_RAP_File(const char *command, const char *in_file, const char *out_file, int hour_index)
{
    char path[4096];
    int count;
    FILE *out;

    (void)command;
    count = Get_TimeIndex_Count(in_file);
    if (count < 0) return -1;
    if (hour_index < 0 || hour_index >= count) return -2;
    unix_path(out_file, path, sizeof path);
    if (!(out = fopen(path, "w"))) return -3;
    walk_blocks(in_file, hour_index, out);
    fclose(out);
    return 0;
}
