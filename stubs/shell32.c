/* Stand-in for shell32.dll's SHGetKnownFolderPath (see README), which Mono loads as
 * libshell32.so. It knows FOLDERID_Downloads only: the user's Downloads folder under HOME,
 * made when missing as a Windows profile always has it, returned as a UTF-16 string that the
 * caller frees with FreeCoTaskMem (free() under Mono). Any other folder fails. */
#include <stdint.h>
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>

#define S_OK 0
#define E_FAIL ((int32_t)0x80004005)
#define E_INVALIDARG ((int32_t)0x80070057)

static const unsigned char FOLDERID_Downloads[16] = {
    0x90, 0xE2, 0x4D, 0x37, 0x3F, 0x12, 0x65, 0x45, 0x91, 0x64, 0x39, 0xC4, 0x92, 0x5E, 0x46, 0x7B};

int32_t SHGetKnownFolderPath(const void *rfid, uint32_t dwFlags, void *hToken, uint16_t **ppszPath)
{
    const char *home = getenv("HOME");
    *ppszPath = NULL;
    if (rfid == NULL || memcmp(rfid, FOLDERID_Downloads, 16) != 0)
        return E_INVALIDARG;
    if (home == NULL || *home == '\0')
        return E_FAIL;

    size_t length = strlen(home) + strlen("/Downloads");
    char *path = malloc(length + 1);
    uint16_t *wide = malloc((length + 1) * sizeof(uint16_t));
    if (path == NULL || wide == NULL) {
        free(path);
        free(wide);
        return E_FAIL;
    }
    strcpy(path, home);
    strcat(path, "/Downloads");
    mkdir(path, 0755);

    /* UTF-8 to UTF-16, with surrogate pairs for characters past the BMP. */
    size_t out = 0;
    for (const unsigned char *p = (const unsigned char *)path; *p;) {
        uint32_t c = *p++;
        int more = c >= 0xF0 ? 3 : c >= 0xE0 ? 2 : c >= 0xC0 ? 1 : 0;
        if (more)
            c &= 0x3F >> more;
        while (more-- && (*p & 0xC0) == 0x80)
            c = (c << 6) | (*p++ & 0x3F);
        if (c >= 0x10000) {
            c -= 0x10000;
            wide[out++] = 0xD800 | (c >> 10);
            c = 0xDC00 | (c & 0x3FF);
        }
        wide[out++] = (uint16_t)c;
    }
    wide[out] = 0;
    free(path);
    *ppszPath = wide;
    return S_OK;
}
