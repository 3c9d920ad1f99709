/*
 * Stand-in for kernel32's GetPrivateProfileStringA, which Windows alone has.
 * Both programs read their .ini files through it; on Mono it is mapped in
 * by a <dllmap> in each program's .exe.config. It reads the value of one key
 * of one [section], or gives the default.
 */
#include <ctype.h>
#include <stdio.h>
#include <string.h>
#include <strings.h>

static char *trim(char *s)
{
    char *e;
    while (isspace((unsigned char)*s)) s++;
    e = s + strlen(s);
    while (e > s && isspace((unsigned char)e[-1])) *--e = '\0';
    return s;
}

unsigned int GetPrivateProfileStringA(const char *section, const char *key, const char *def,
                                      char *ret, unsigned int size, const char *file)
{
    char line[1024], found[1024];
    const char *val = def ? def : "";
    int in = 0;
    FILE *f = fopen(file, "r");

    if (f) {
        while (fgets(line, sizeof line, f)) {
            char *s = trim(line), *eq;
            if (*s == '[') {
                char *e = strchr(s, ']');
                if (e) *e = '\0';
                in = strcasecmp(s + 1, section) == 0;
            } else if (in && (eq = strchr(s, '=')) != NULL) {
                *eq = '\0';
                if (strcasecmp(trim(s), key) == 0) {
                    strcpy(found, trim(eq + 1));
                    val = found;
                    break;
                }
            }
        }
        fclose(f);
    }
    if (size == 0) return 0;
    strncpy(ret, val, size - 1);
    ret[size - 1] = '\0';
    return (unsigned int)strlen(ret);
}
