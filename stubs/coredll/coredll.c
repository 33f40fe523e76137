/* Stand-in for the phone's system library, coredll.dll, which this machine lacks: only the calls
 * that ShoppingList declares. Mono loads it as libcoredll.so from beside ShoppingList.exe.
 * The registry is one plain text file (PHONE_REGISTRY, else ~/.phone/registry), a line a value:
 * key TAB name TAB value. Strings arrive as UTF-8, but ShellExecuteEx's lpFile is UTF-16.
 * The phone's keypad input mode doesn't exist here: GetFocus and SendMessage change nothing. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <stdint.h>
#include <spawn.h>
#include <sys/stat.h>

#define ERROR_FILE_NOT_FOUND 2
#define ERROR_INVALID_HANDLE 6
#define ERROR_MORE_DATA 234

static char **keys; /* open keys; a handle is its index + 1 */
static int key_count;

static const char *registry_file(void)
{
    static char path[4096];
    const char *p = getenv("PHONE_REGISTRY");
    if (p && *p) return p;
    snprintf(path, sizeof path, "%s/.phone", getenv("HOME"));
    mkdir(path, 0755);
    strcat(path, "/registry");
    return path;
}

static const char *key_name(int h)
{
    return (h > 0 && h <= key_count) ? keys[h - 1] : NULL;
}

int RegOpenKeyEx(int hKey, const char *sub, int options, int sam, int *result)
{
    char name[1024];
    if (key_name(hKey)) snprintf(name, sizeof name, "%s\\%s", key_name(hKey), sub ? sub : "");
    else snprintf(name, sizeof name, "%X\\%s", (unsigned)hKey, sub ? sub : "");
    keys = realloc(keys, ++key_count * sizeof *keys);
    keys[key_count - 1] = strdup(name);
    *result = key_count;
    return 0;
}

int RegCloseKey(int hKey)
{
    if (!key_name(hKey)) return ERROR_INVALID_HANDLE;
    return 0;
}

/* Finds the line that starts "key TAB name TAB"; copies the value (without newline) into out. */
static int find_value(const char *key, const char *name, char *out, size_t size)
{
    char line[4096], prefix[2048];
    int found = 0;
    FILE *f = fopen(registry_file(), "r");
    if (!f) return 0;
    snprintf(prefix, sizeof prefix, "%s\t%s\t", key, name);
    while (!found && fgets(line, sizeof line, f)) {
        if (strncmp(line, prefix, strlen(prefix))) continue;
        line[strcspn(line, "\n")] = 0;
        snprintf(out, size, "%s", line + strlen(prefix));
        found = 1;
    }
    fclose(f);
    return found;
}

int RegQueryValueEx(int hKey, const char *name, const char *reserved, int *type, char *data, int *size)
{
    char value[4096];
    if (!key_name(hKey)) return ERROR_INVALID_HANDLE;
    if (!find_value(key_name(hKey), name, value, sizeof value)) return ERROR_FILE_NOT_FOUND;
    *type = 1; /* REG_SZ */
    if ((int)strlen(value) >= *size) return ERROR_MORE_DATA;
    strcpy(data, value);
    *size = strlen(value) + 1;
    return 0;
}

int RegSetValueEx(int hKey, const char *name, int reserved, int type, const char *data, int size)
{
    const char *key = key_name(hKey);
    char line[4096], tmp[4200], prefix[2048];
    FILE *in, *out;
    if (!key) return ERROR_INVALID_HANDLE;
    snprintf(prefix, sizeof prefix, "%s\t%s\t", key, name);
    snprintf(tmp, sizeof tmp, "%s.new", registry_file());
    if (!(out = fopen(tmp, "w"))) return ERROR_FILE_NOT_FOUND;
    if ((in = fopen(registry_file(), "r"))) {
        while (fgets(line, sizeof line, in))
            if (strncmp(line, prefix, strlen(prefix))) fputs(line, out);
        fclose(in);
    }
    fprintf(out, "%s%s\n", prefix, data ? data : "");
    fclose(out);
    return rename(tmp, registry_file()) ? ERROR_FILE_NOT_FOUND : 0;
}

void *LocalAlloc(int flags, int size)
{
    return (flags & 0x40) ? calloc(1, size) : malloc(size);
}

void LocalFree(void *p)
{
    free(p);
}

typedef struct {
    uint32_t cbSize, fMask;
    void *hwnd, *lpVerb;
    uint16_t *lpFile;
} SHELLEXECUTEINFO;

/* Opens lpFile with xdg-open; the code's backslashes become slashes. */
int ShellExecuteEx(SHELLEXECUTEINFO *info)
{
    char file[4096];
    size_t n = 0;
    extern char **environ;
    pid_t pid;
    for (uint16_t *c = info->lpFile; *c && n < sizeof file - 4; c++) {
        if (*c < 0x80) file[n++] = *c == '\\' ? '/' : *c;
        else if (*c < 0x800) { file[n++] = 0xC0 | *c >> 6; file[n++] = 0x80 | (*c & 0x3F); }
        else { file[n++] = 0xE0 | *c >> 12; file[n++] = 0x80 | (*c >> 6 & 0x3F); file[n++] = 0x80 | (*c & 0x3F); }
    }
    file[n] = 0;
    char *argv[] = { "xdg-open", file, NULL };
    return posix_spawnp(&pid, "xdg-open", NULL, NULL, argv, environ) == 0;
}

void *GetFocus(void)
{
    return NULL;
}

int SendMessage(void *hwnd, int msg, int wParam, int lParam)
{
    return 0;
}
