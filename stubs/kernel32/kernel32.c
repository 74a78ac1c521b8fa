/* Stand-in for the one Windows kernel32 function AP103 calls (bmBase.getIni):
 * GetPrivateProfileStringA, the value of a key in a section of an INI file. Section and key
 * ignore case, the default is returned when either is missing, and "\" in the path is read
 * as "/". Built as libkernel32.so by AP103's build; App.config maps kernel32.dll to it. */
#include <stdio.h>
#include <string.h>
#include <strings.h>
#include <ctype.h>

static char *trim(char *s)
{
    char *end;
    while (isspace((unsigned char)*s)) s++;
    end = s + strlen(s);
    while (end > s && isspace((unsigned char)end[-1])) *--end = '\0';
    return s;
}

static unsigned copy_out(const char *value, char *ret, unsigned size)
{
    unsigned n;
    if (size == 0) return 0;
    n = (unsigned)strlen(value);
    if (n > size - 1) n = size - 1;
    memcpy(ret, value, n);
    ret[n] = '\0';
    return n;
}

unsigned GetPrivateProfileStringA(const char *section, const char *key, const char *def,
                                  char *ret, unsigned size, const char *file)
{
    char path[4096], line[4096], *p, *eq;
    int in_section = 0;
    FILE *f;

    if (def == NULL) def = "";
    if (section == NULL || key == NULL || file == NULL) return copy_out(def, ret, size);

    strncpy(path, file, sizeof path - 1);
    path[sizeof path - 1] = '\0';
    for (p = path; *p; p++)
        if (*p == '\\') *p = '/';

    f = fopen(path, "r");
    if (f == NULL) return copy_out(def, ret, size);

    while (fgets(line, sizeof line, f)) {
        p = line;
        if ((unsigned char)p[0] == 0xEF && (unsigned char)p[1] == 0xBB && (unsigned char)p[2] == 0xBF)
            p += 3;
        p = trim(p);
        if (*p == '[') {
            char *close = strchr(p, ']');
            if (close) *close = '\0';
            in_section = strcasecmp(trim(p + 1), section) == 0;
        } else if (in_section && *p != ';' && (eq = strchr(p, '=')) != NULL) {
            *eq = '\0';
            if (strcasecmp(trim(p), key) == 0) {
                unsigned n = copy_out(trim(eq + 1), ret, size);
                fclose(f);
                return n;
            }
        }
    }
    fclose(f);
    return copy_out(def, ret, size);
}
