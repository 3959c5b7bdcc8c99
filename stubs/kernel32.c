/* Stand-in for kernel32.dll's INI functions GetPrivateProfileStringA and
 * GetPrivateProfileSectionA, which MainForm declares, for running ObbeNor under Mono on Linux,
 * where there is no kernel32.dll. start.sh and test.sh build it and preload it (LD_PRELOAD);
 * Mono then finds these entry points in the process.
 * It reads the real INI file named by the path it is given, backslashes there standing for '/'.
 * Sections and keys are matched without regard to case; blank lines and ';' comments are skipped.
 */
#include <ctype.h>
#include <stdio.h>
#include <string.h>
#include <strings.h>

/* Strips leading and trailing white space in place. */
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

/* Calls each(entry, ctx) for every entry line, trimmed, of the named section until it returns
 * non-zero. */
static void each_entry(const char *file, const char *section, int (*each)(char *, void *), void *ctx)
{
    char path[4096], line[4096], *s, *close;
    int in = 0;
    size_t i;
    FILE *f;

    for (i = 0; file[i] && i < sizeof path - 1; i++)
        path[i] = file[i] == '\\' ? '/' : file[i];
    path[i] = '\0';
    if (!(f = fopen(path, "r")))
        return;
    while (fgets(line, sizeof line, f)) {
        s = trim(line);
        if (*s == '[' && (close = strchr(s, ']'))) {
            *close = '\0';
            in = strcasecmp(trim(s + 1), section) == 0;
        } else if (in && *s && *s != ';' && each(s, ctx)) {
            break;
        }
    }
    fclose(f);
}

/* Copies at most size - 1 characters of value into out and ends them with a NUL; returns the
 * number copied. */
static int copy_value(char *out, size_t size, const char *value)
{
    size_t n = strlen(value);
    if (size == 0)
        return 0;
    if (n > size - 1)
        n = size - 1;
    memcpy(out, value, n);
    out[n] = '\0';
    return (int)n;
}

struct lookup { const char *key; char *out; int size; int length; };

static int find_key(char *entry, void *ctx)
{
    struct lookup *l = ctx;
    char *eq = strchr(entry, '=');
    if (!eq)
        return 0;
    *eq = '\0';
    if (strcasecmp(trim(entry), l->key) != 0)
        return 0;
    l->length = copy_value(l->out, l->size, trim(eq + 1));
    return 1;
}

/* Writes the value of key in section, or lpDefault, into the buffer; returns its length. */
int GetPrivateProfileStringA(const char *lpAppName, const char *lpKeyName, const char *lpDefault,
                             char *lpReturnedString, int nSize, const char *lpFileName)
{
    struct lookup l = { lpKeyName, lpReturnedString, nSize, -1 };
    each_entry(lpFileName, lpAppName, find_key, &l);
    if (l.length >= 0)
        return l.length;
    return copy_value(lpReturnedString, nSize, lpDefault ? lpDefault : "");
}

struct listing { char *out; int size; int used; };

static int add_entry(char *entry, void *ctx)
{
    struct listing *l = ctx;
    int n = (int)strlen(entry) + 1;
    if (l->used + n > l->size - 1)
        return 1;
    memcpy(l->out + l->used, entry, n);
    l->used += n;
    return 0;
}

/* Writes the section's entries, each ended by a NUL, then one more NUL, into the buffer; a
 * missing or empty section gives that one NUL. Returns the length without the last NUL. */
int GetPrivateProfileSectionA(const char *lpAppName, char *lpReturnedString, int nSize,
                              const char *lpFileName)
{
    struct listing l = { lpReturnedString, nSize, 0 };
    if (nSize <= 0)
        return 0;
    each_entry(lpFileName, lpAppName, add_entry, &l);
    lpReturnedString[l.used] = '\0';
    return l.used;
}
