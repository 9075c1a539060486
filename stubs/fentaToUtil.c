/* Stands in for the Windows fentaToUtil.DLL: asks for a folder on the terminal instead of a window. */
#include <iconv.h>
#include <limits.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>
#include <uchar.h>

static size_t conv(const char *to, const char *from, char *in, size_t n, char *out, size_t size)
{
    iconv_t cd = iconv_open(to, from);
    char *o = out;
    size_t left = size, r = iconv(cd, &in, &n, &o, &left);
    iconv_close(cd);
    return r == (size_t)-1 ? r : size - left;
}

static char *utf8(const char16_t *s, char *out)
{
    size_t n = 0;
    while (s && s[n]) n++;
    size_t len = conv("UTF-8", "UTF-16LE", (char *)s, n * 2, out, PATH_MAX - 1);
    out[len == (size_t)-1 ? 0 : len] = 0;
    return out;
}

int FentaToOpenFolderDialog(void *wnd, const char16_t *title, const char16_t *folder,
                            char16_t *filename, int length, int flag)
{
    char text[PATH_MAX], dir[PATH_MAX], line[PATH_MAX], path[2 * PATH_MAX], real[PATH_MAX];
    struct stat st;
    fprintf(stderr, "%s\n", utf8(title, text));
    if (!fgets(line, sizeof line, stdin)) return 0;
    line[strcspn(line, "\r\n")] = 0;
    if (!*line) return 0;
    utf8(folder, dir);
    snprintf(path, sizeof path, "%s%s%s", *line == '/' ? "" : dir, *line == '/' || !*dir ? "" : "/", line);
    if (!realpath(path, real) || stat(real, &st) || !S_ISDIR(st.st_mode)) return 0;
    size_t n = conv("UTF-16LE", "UTF-8", real, strlen(real), (char *)filename, (length - 1) * 2);
    if (n == (size_t)-1) return 0;
    filename[n / 2] = 0;
    return 1;
}
