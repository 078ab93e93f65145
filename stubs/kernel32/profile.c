/* Stand-in for the profile-string functions of the Windows KERNEL32.DLL that the program calls
   (GetPrivateProfileString, WritePrivateProfileString), for running off Windows, where Mono maps
   KERNEL32.DLL to this library through the program's config file. It reads and rewrites INI files
   ([section] lines, key=value lines, ';' comments), with section and key names compared without
   case, as Windows does. Paths arrive with backslashes, and native code does not see MONO_IOMAP,
   so they get forward slashes. */
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

#define LINE_MAX_LEN 4096

static char *fix_path(const char *path)
{
    char *copy = strdup(path);
    for (char *c = copy; *c; c++)
        if (*c == '\\')
            *c = '/';
    return copy;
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

/* The section name of a "[name]" line, cut in place, or NULL for any other line. */
static char *section_of(char *line)
{
    char *s = trim(line), *end;
    if (*s != '[' || (end = strchr(s, ']')) == NULL)
        return NULL;
    *end = '\0';
    return trim(s + 1);
}

/* The key of a "key=value" line, cut in place (value set to what follows '='), or NULL. */
static char *key_of(char *line, char **value)
{
    char *s = trim(line), *eq;
    if (*s == ';' || *s == '[' || (eq = strchr(s, '=')) == NULL)
        return NULL;
    *eq = '\0';
    *value = trim(eq + 1);
    return trim(s);
}

unsigned int GetPrivateProfileString(const char *app, const char *key, const char *def,
                                     char *returned, unsigned int size, const char *file)
{
    char line[LINE_MAX_LEN], found[LINE_MAX_LEN];
    const char *result = def ? def : "";
    char *path = fix_path(file);
    FILE *f = fopen(path, "r");
    int in_section = 0;
    free(path);
    if (f != NULL) {
        while (fgets(line, sizeof line, f) != NULL) {
            char copy[LINE_MAX_LEN], *name, *value;
            strcpy(copy, line);
            if ((name = section_of(copy)) != NULL) {
                in_section = strcasecmp(name, app) == 0;
            } else if (in_section && (name = key_of(line, &value)) != NULL && strcasecmp(name, key) == 0) {
                size_t len = strlen(value);
                /* A value in matching quotes is given without them. */
                if (len >= 2 && (value[0] == '"' || value[0] == '\'') && value[len - 1] == value[0]) {
                    value[len - 1] = '\0';
                    value++;
                }
                strcpy(found, value);
                result = found;
                break;
            }
        }
        fclose(f);
    }
    if (size == 0)
        return 0;
    strncpy(returned, result, size - 1);
    returned[size - 1] = '\0';
    return (unsigned int)strlen(returned);
}

/* Sets key to value in section, adding the key after the section's last line, or the section at
   the end of the file, when missing. Non-zero on success. */
int WritePrivateProfileString(const char *app, const char *key, const char *value, const char *file)
{
    char *path = fix_path(file), *text, *out, *line, *next;
    const char *eol = "\n";
    size_t length = 0, used = 0;
    long insert_at = -1;
    int in_section = 0, done = 0;
    FILE *f = fopen(path, "rb");
    if (f != NULL) {
        fseek(f, 0, SEEK_END);
        length = (size_t)ftell(f);
        fseek(f, 0, SEEK_SET);
        text = malloc(length + 1);
        length = fread(text, 1, length, f);
        fclose(f);
    } else {
        text = malloc(1);
    }
    text[length] = '\0';
    if (strstr(text, "\r\n") != NULL)
        eol = "\r\n";
    out = malloc(length + strlen(app) + strlen(key) + strlen(value) + 16);
    for (line = text; *line; line = next) {
        char copy[LINE_MAX_LEN], *name, *old;
        size_t len;
        next = strchr(line, '\n');
        next = next ? next + 1 : line + strlen(line);
        len = (size_t)(next - line);
        snprintf(copy, sizeof copy, "%.*s", (int)len, line);
        if (!done && (name = section_of(copy)) != NULL) {
            in_section = strcasecmp(name, app) == 0;
        } else if (!done && in_section) {
            if ((name = key_of(copy, &old)) != NULL && strcasecmp(name, key) == 0) {
                used += (size_t)sprintf(out + used, "%s=%s%s", name, value, eol);
                done = 1;
                continue;
            }
        }
        memcpy(out + used, line, len);
        used += len;
        snprintf(copy, sizeof copy, "%.*s", (int)len, line);
        if (!done && in_section && *trim(copy) != '\0')
            insert_at = (long)used;
    }
    out[used] = '\0';
    if (!done) {
        if (insert_at >= 0) {
            char *rest = strdup(out + insert_at);
            size_t at = (size_t)insert_at;
            if (at > 0 && out[at - 1] != '\n')
                at += (size_t)sprintf(out + at, "%s", eol);
            sprintf(out + at, "%s=%s%s%s", key, value, eol, rest);
            free(rest);
        } else {
            if (used > 0 && out[used - 1] != '\n')
                used += (size_t)sprintf(out + used, "%s", eol);
            sprintf(out + used, "[%s]%s%s=%s%s", app, eol, key, value, eol);
        }
    }
    f = fopen(path, "wb");
    free(path);
    done = f != NULL && fputs(out, f) >= 0;
    if (f != NULL && fclose(f) != 0)
        done = 0;
    free(text);
    free(out);
    return done;
}
