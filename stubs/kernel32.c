/* Stand-in for kernel32's GetPrivateProfileStringW and WritePrivateProfileStringW (see README),
 * which Mono loads as libkernel32.so. They read and write key=value lines under [Section] in a
 * real INI file. Mono hands the VBByRefStr strings over as UTF-8 char*, paths with backslashes,
 * which become slashes here. Section and key names match without regard to case, as on Windows. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <ctype.h>

#define MAX_LINES 4096

static char *unix_path(const char *path)
{
    char *copy = strdup(path);
    for (char *p = copy; *p; p++)
        if (*p == '\\')
            *p = '/';
    return copy;
}

static char *trim(char *text)
{
    while (isspace((unsigned char)*text))
        text++;
    char *end = text + strlen(text);
    while (end > text && isspace((unsigned char)end[-1]))
        *--end = '\0';
    return text;
}

/* Reads the file into lines without their line ends; a missing file has none. */
static int read_lines(const char *path, char **lines)
{
    FILE *file = fopen(path, "r");
    char buffer[4096];
    int count = 0;
    if (file == NULL)
        return 0;
    while (count < MAX_LINES && fgets(buffer, sizeof buffer, file)) {
        buffer[strcspn(buffer, "\r\n")] = '\0';
        lines[count++] = strdup(buffer);
    }
    fclose(file);
    return count;
}

/* True when the line is a [Section] header; name then holds the section's name. */
static int is_section(const char *line, char *name, size_t size)
{
    char copy[4096];
    snprintf(copy, sizeof copy, "%s", line);
    char *text = trim(copy);
    size_t length = strlen(text);
    if (length < 2 || text[0] != '[' || text[length - 1] != ']')
        return 0;
    text[length - 1] = '\0';
    snprintf(name, size, "%s", trim(text + 1));
    return 1;
}

/* True when the line is key=value for this key; value then points into a copy of its value. */
static int is_key(const char *line, const char *key, char *value, size_t size)
{
    char copy[4096];
    snprintf(copy, sizeof copy, "%s", line);
    char *equals = strchr(copy, '=');
    if (equals == NULL)
        return 0;
    *equals = '\0';
    if (strcasecmp(trim(copy), key) != 0)
        return 0;
    snprintf(value, size, "%s", trim(equals + 1));
    return 1;
}

/* Copies text into the caller's buffer of size characters, never cutting a UTF-8 character,
 * and returns the number of characters copied, as ReadIni cuts its buffer with Left. */
static unsigned int copy_out(const char *text, char *buffer, int size)
{
    size_t bytes = 0, characters = 0;
    if (size <= 0)
        return 0;
    while (text[bytes]) {
        size_t next = bytes + 1;
        while ((text[next] & 0xC0) == 0x80)
            next++;
        if (next > (size_t)size - 1)
            break;
        bytes = next;
        characters++;
    }
    memcpy(buffer, text, bytes);
    buffer[bytes] = '\0';
    return (unsigned int)characters;
}

unsigned int GetPrivateProfileStringW(const char *section, const char *key, const char *fallback,
                                      char *returned, int size, const char *file_name)
{
    char *path = unix_path(file_name);
    char *lines[MAX_LINES];
    char name[4096], value[4096];
    int count = read_lines(path, lines), inside = 0, found = 0;
    free(path);

    for (int i = 0; i < count; i++) {
        if (!found) {
            if (is_section(lines[i], name, sizeof name))
                inside = strcasecmp(name, section) == 0;
            else if (inside && is_key(lines[i], key, value, sizeof value))
                found = 1;
        }
        free(lines[i]);
    }
    return copy_out(found ? value : (fallback ? fallback : ""), returned, size);
}

int WritePrivateProfileStringW(const char *section, const char *key, const char *value,
                               const char *file_name)
{
    char *path = unix_path(file_name);
    char *lines[MAX_LINES];
    char name[4096], old[4096];
    int count = read_lines(path, lines), inside = 0, at = -1, replace = 0;

    for (int i = 0; i < count && !replace; i++) {
        if (is_section(lines[i], name, sizeof name)) {
            inside = strcasecmp(name, section) == 0;
            if (inside)
                at = i + 1;
        } else if (inside && is_key(lines[i], key, old, sizeof old)) {
            at = i;
            replace = 1;
        } else if (inside && *lines[i] != '\0') {
            at = i + 1; /* a new key goes after the section's last line that isn't blank */
        }
    }

    FILE *file = fopen(path, "w");
    free(path);
    if (file == NULL) {
        for (int i = 0; i < count; i++)
            free(lines[i]);
        return 0;
    }
    for (int i = 0; i < count; i++) {
        if (i == at)
            fprintf(file, "%s=%s\n", key, value);
        if (!(replace && i == at))
            fprintf(file, "%s\n", lines[i]);
        free(lines[i]);
    }
    if (at == count)
        fprintf(file, "%s=%s\n", key, value);
    else if (at < 0)
        fprintf(file, "[%s]\n%s=%s\n", section, key, value);
    fclose(file);
    return 1;
}
