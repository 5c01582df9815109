/* Stand-in for kernel32.dll's GetPrivateProfileString, the one Windows DLL call of the program
 * (modPenalty.GetDefaultFactor). It reads the INI file for real: the value of key in [section],
 * or the default, copied into buffer (at most size - 1 characters); returns the length copied.
 * Section and key names match without regard to case; backslashes in the path read as '/'. */
#include <ctype.h>
#include <stdio.h>
#include <string.h>
#include <strings.h>

static char *trim(char *s)
{
    char *end;
    while (isspace((unsigned char)*s)) s++;
    end = s + strlen(s);
    while (end > s && isspace((unsigned char)end[-1])) *--end = '\0';
    return s;
}

int GetPrivateProfileString(const char *section, const char *key, const char *def,
                            char *buffer, int size, const char *file)
{
    char path[4096], line[1024];
    const char *value = def ? def : "";
    char *p, *eq, *close;
    int inSection = 0;
    FILE *f;

    if (buffer == NULL || size <= 0) return 0;
    snprintf(path, sizeof path, "%s", file ? file : "");
    for (p = path; *p; p++)
        if (*p == '\\') *p = '/';

    f = fopen(path, "r");
    if (f != NULL) {
        while (fgets(line, sizeof line, f) != NULL) {
            p = trim(line);
            if (*p == '[') {
                close = strchr(p, ']');
                if (close != NULL) *close = '\0';
                inSection = section != NULL && strcasecmp(trim(p + 1), section) == 0;
            } else if (inSection && key != NULL && (eq = strchr(p, '=')) != NULL) {
                *eq = '\0';
                if (strcasecmp(trim(p), key) == 0) {
                    value = trim(eq + 1);
                    break;
                }
            }
        }
    }
    snprintf(buffer, (size_t)size, "%s", value);
    if (f != NULL) fclose(f);
    return (int)strlen(buffer);
}
