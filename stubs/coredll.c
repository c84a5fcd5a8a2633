/* Stand-in for the Windows CE system DLL (coredll) and its shell helper (Telvotra_Net): the entry
 * points the database manager calls, for Linux. Mono hands strings over as UTF-8; a device path
 * (\dir\file, or a name without a leading \ from the root) is read as a path of this machine. */
#include <locale.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <unistd.h>
#include <sys/stat.h>

#define FILE_ATTRIBUTE_READONLY 0x01
#define FILE_ATTRIBUTE_DIRECTORY 0x10
#define FILE_ATTRIBUTE_ARCHIVE 0x20
#define FILE_ATTRIBUTE_TEMPORARY 0x100 /* with DIRECTORY: a storage card */
#define ERROR_SUCCESS 0
#define ERROR_FILE_NOT_FOUND 2
#define ERROR_MORE_DATA 234
#define HKEY_LOCAL_MACHINE ((int)0x80000002)
#define IDENT_KEY 0x1d3 /* the handle of HKLM\Ident, the one key answered */

static void local_path(const char *device, char *out, size_t size)
{
    snprintf(out, size, "%s%s", device[0] == '\\' || device[0] == '/' ? "" : "/", device);
    for (char *p = out; *p; p++)
        if (*p == '\\') *p = '/';
}

/* -1 when the path is missing; a folder that is a mount point answers as a storage card. */
int GetFileAttributesW(const char *path)
{
    char local[4096], parent[4096];
    struct stat st, up;
    local_path(path, local, sizeof local);
    if (stat(local, &st) != 0) return -1;
    int attributes = S_ISDIR(st.st_mode) ? FILE_ATTRIBUTE_DIRECTORY : FILE_ATTRIBUTE_ARCHIVE;
    if (access(local, W_OK) != 0) attributes |= FILE_ATTRIBUTE_READONLY;
    snprintf(parent, sizeof parent, "%s/..", local);
    if (S_ISDIR(st.st_mode) && stat(parent, &up) == 0 && up.st_dev != st.st_dev)
        attributes |= FILE_ATTRIBUTE_TEMPORARY;
    return attributes;
}

/* The language of the locale (LC_ALL, LC_MESSAGES, LANG) as a Windows language id. */
int GetUserDefaultLangID(void)
{
    static const struct { const char *code; int id; } ids[] = {
        {"de", 0x0407}, {"en", 0x0409}, {"fr", 0x040c}, {"es", 0x0c0a}, {"it", 0x0410}, {"nl", 0x0413}};
    const char *names[] = {"LC_ALL", "LC_MESSAGES", "LANG"};
    for (int i = 0; i < 3; i++) {
        const char *value = getenv(names[i]);
        if (value == NULL || *value == '\0') continue;
        for (size_t k = 0; k < sizeof ids / sizeof ids[0]; k++)
            if (strncmp(value, ids[k].code, 2) == 0) return ids[k].id;
        break;
    }
    return 0x0409;
}

/* No native windows here: no window is found. */
void *FindWindowW(const void *className, const void *windowName)
{
    (void)className; (void)windowName;
    return NULL;
}

/* The registry of the device: only HKLM\Ident with its value Name (the device's name, here this
 * machine's host name). Any other key is not there. */
int RegOpenKeyExW(int key, const char *subKey, int options, int access, int *result)
{
    (void)options; (void)access;
    if (key == HKEY_LOCAL_MACHINE && subKey != NULL && strcasecmp(subKey[0] == '\\' ? subKey + 1 : subKey, "Ident") == 0) {
        *result = IDENT_KEY;
        return ERROR_SUCCESS;
    }
    *result = 0;
    return ERROR_FILE_NOT_FOUND;
}

/* Writes a string value as UTF-16 (REG_SZ = 1) with its terminator; size is in bytes. */
int RegQueryValueExW(int key, const char *name, int reserved, int *type, unsigned char *data, int *size)
{
    (void)reserved;
    char host[256] = "";
    if (key != IDENT_KEY || name == NULL || strcasecmp(name, "Name") != 0) return ERROR_FILE_NOT_FOUND;
    gethostname(host, sizeof host - 1);
    int needed = (int)(strlen(host) + 1) * 2;
    if (type != NULL) *type = 1;
    if (data == NULL || size == NULL || *size < needed) {
        if (size != NULL) *size = needed;
        return data == NULL ? ERROR_SUCCESS : ERROR_MORE_DATA;
    }
    for (int i = 0; i * 2 < needed; i++) {
        data[i * 2] = (unsigned char)host[i];
        data[i * 2 + 1] = 0;
    }
    *size = needed;
    return ERROR_SUCCESS;
}

int RegCloseKey(int key)
{
    (void)key;
    return ERROR_SUCCESS;
}

/* The shell takes the file it is handed (on the device: installs a setup package). */
void ShellB(const char *file)
{
    fprintf(stderr, "ShellB: %s\n", file);
}
