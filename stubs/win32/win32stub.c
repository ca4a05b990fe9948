/*
 * Stand-in for the Windows DLLs that the parts call through Declare / DllImport
 * (kernel32, user32, advapi32, shell32, mpr). Mono maps each DLL name to this library with
 * <dllmap dll="kernel32" target="libwin32stub.so"/> entries in the exe's or library's .config.
 *
 * The INI functions and GetShortPathName / GetLongPathName do the real work on Linux files. Everything else (windows, menus, console, accounts, network drives, shell
 * notifications) is a plain stand-in that returns what a successful call returns, so the
 * calling code runs.
 *
 * Mono passes the string arguments as UTF-8 bytes (CharSet Ansi/Auto, and VB's "ByVal s As
 * String" even with Declare Unicode); a VB String buffer is copied back after the call.
 * Buffer sizes and returned lengths are in characters.
 */
#define _GNU_SOURCE
#include <ctype.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <unistd.h>

#define EXPORT __attribute__((visibility("default")))

/* ------------------------------------------------------------------ INI files */

typedef struct {
    char **lines;
    int count;
    int cap;
} ini_t;

static void ini_add(ini_t *ini, int at, const char *text)
{
    if (ini->count == ini->cap) {
        ini->cap = ini->cap ? ini->cap * 2 : 32;
        ini->lines = realloc(ini->lines, sizeof(char *) * ini->cap);
    }
    memmove(ini->lines + at + 1, ini->lines + at, sizeof(char *) * (ini->count - at));
    ini->lines[at] = strdup(text);
    ini->count++;
}

static void ini_remove(ini_t *ini, int at)
{
    free(ini->lines[at]);
    memmove(ini->lines + at, ini->lines + at + 1, sizeof(char *) * (ini->count - at - 1));
    ini->count--;
}

static void ini_free(ini_t *ini)
{
    for (int i = 0; i < ini->count; i++)
        free(ini->lines[i]);
    free(ini->lines);
}

/* The program builds its paths as Windows does (StartupPath & "\file.ini"): here a backslash
   separates folders too. */
static FILE *open_path(const char *path, const char *mode)
{
    if (!path)
        return NULL;
    char *name = strdup(path);
    for (char *p = name; *p; p++)
        if (*p == '\\')
            *p = '/';
    FILE *f = fopen(name, mode);
    free(name);
    return f;
}

/* Reads the file into lines without their line ends; a missing file gives no lines. */
static int ini_load(const char *path, ini_t *ini)
{
    memset(ini, 0, sizeof(*ini));
    FILE *f = open_path(path, "rb");
    if (!f)
        return 0;
    char *line = NULL;
    size_t size = 0;
    ssize_t n;
    int first = 1;
    while ((n = getline(&line, &size, f)) >= 0) {
        while (n > 0 && (line[n - 1] == '\n' || line[n - 1] == '\r'))
            line[--n] = 0;
        char *text = line;
        if (first && (unsigned char)text[0] == 0xEF && (unsigned char)text[1] == 0xBB && (unsigned char)text[2] == 0xBF)
            text += 3;
        first = 0;
        ini_add(ini, ini->count, text);
    }
    free(line);
    fclose(f);
    return 1;
}

static int ini_save(const char *path, ini_t *ini)
{
    FILE *f = open_path(path, "wb");
    if (!f)
        return 0;
    for (int i = 0; i < ini->count; i++)
        fprintf(f, "%s\r\n", ini->lines[i]);
    return fclose(f) == 0;
}

/* Copies s without leading and trailing blanks into out (size len+1). */
static void trim_copy(char *out, const char *s, size_t len)
{
    while (len > 0 && isspace((unsigned char)*s)) { s++; len--; }
    while (len > 0 && isspace((unsigned char)s[len - 1])) len--;
    memcpy(out, s, len);
    out[len] = 0;
}

/* Section name of a "[name]" line into out, or 0 when the line is no section header. */
static int section_of(const char *line, char *out, size_t outsize)
{
    while (isspace((unsigned char)*line)) line++;
    if (*line != '[')
        return 0;
    const char *end = strchr(line, ']');
    if (!end)
        return 0;
    size_t len = (size_t)(end - line - 1);
    if (len >= outsize) len = outsize - 1;
    trim_copy(out, line + 1, len);
    return 1;
}

/* Key and value of a "key=value" line, or 0 for comments, blanks and lines without '='. */
static int key_of(const char *line, char *key, size_t keysize, const char **value)
{
    const char *p = line;
    while (isspace((unsigned char)*p)) p++;
    if (*p == ';' || *p == 0)
        return 0;
    const char *eq = strchr(p, '=');
    if (!eq)
        return 0;
    size_t len = (size_t)(eq - p);
    if (len >= keysize) len = keysize - 1;
    trim_copy(key, p, len);
    if (value)
        *value = eq + 1;
    return 1;
}

/* Index of the section header line, or -1. */
static int find_section(ini_t *ini, const char *section)
{
    char name[1024];
    for (int i = 0; i < ini->count; i++)
        if (section_of(ini->lines[i], name, sizeof name) && strcasecmp(name, section) == 0)
            return i;
    return -1;
}

/* Index just past the last line of the section starting at header. */
static int section_end(ini_t *ini, int header)
{
    char name[1024];
    int i = header + 1;
    while (i < ini->count && !section_of(ini->lines[i], name, sizeof name))
        i++;
    return i;
}

static int find_key(ini_t *ini, int header, const char *key, const char **value)
{
    char name[1024];
    int end = section_end(ini, header);
    for (int i = header + 1; i < end; i++)
        if (key_of(ini->lines[i], name, sizeof name, value) && strcasecmp(name, key) == 0)
            return i;
    return -1;
}

/* Number of characters in UTF-8 text of len bytes. */
static int utf8_chars(const char *s, size_t len)
{
    int n = 0;
    for (size_t i = 0; i < len; i++)
        if (((unsigned char)s[i] & 0xC0) != 0x80)
            n++;
    return n;
}

/* Bytes of s that fit in max characters, never splitting a character. */
static size_t utf8_prefix(const char *s, size_t len, int max)
{
    int n = 0;
    size_t i = 0;
    while (i < len) {
        if (((unsigned char)s[i] & 0xC0) != 0x80) {
            if (n == max) break;
            n++;
        }
        i++;
    }
    return i;
}

/* Appends a NUL-terminated name to a double-NUL list buffer; returns 0 when it no longer fits. */
static int list_add(char *buf, int size, size_t *used, const char *name)
{
    size_t len = strlen(name);
    if (*used + len + 2 > (size_t)size) {
        size_t room = (size_t)size > *used + 2 ? (size_t)size - *used - 2 : 0;
        memcpy(buf + *used, name, room);
        *used += room;
        buf[(*used)++] = 0;
        return 0;
    }
    memcpy(buf + *used, name, len + 1);
    *used += len + 1;
    return 1;
}

static int get_profile_string(const char *app, const char *key, const char *def,
                              char *ret, int size, const char *file)
{
    if (!ret || size <= 0)
        return 0;
    ini_t ini;
    ini_load(file, &ini);
    int result;
    if (!app || !key) {
        /* Section names (app NULL) or key names of a section (key NULL), each NUL-terminated,
           with a second NUL at the end. */
        size_t used = 0;
        int full = 0;
        char name[1024];
        if (size < 2) {
            ret[0] = 0;
            ini_free(&ini);
            return 0;
        }
        if (!app) {
            for (int i = 0; i < ini.count && !full; i++)
                if (section_of(ini.lines[i], name, sizeof name))
                    full = !list_add(ret, size, &used, name);
        } else {
            int header = find_section(&ini, app);
            if (header >= 0) {
                int end = section_end(&ini, header);
                for (int i = header + 1; i < end && !full; i++)
                    if (key_of(ini.lines[i], name, sizeof name, NULL))
                        full = !list_add(ret, size, &used, name);
            }
        }
        ret[used] = 0;
        result = full ? size - 2 : (int)(used > 0 ? used : 0);
        ini_free(&ini);
        return result;
    }

    const char *value = NULL;
    char found[4096];
    int header = find_section(&ini, app);
    if (header >= 0 && find_key(&ini, header, key, &value) >= 0) {
        trim_copy(found, value, strlen(value) < sizeof found ? strlen(value) : sizeof found - 1);
        size_t len = strlen(found);
        if (len >= 2 && (found[0] == '"' || found[0] == '\'') && found[len - 1] == found[0]) {
            memmove(found, found + 1, len - 2);
            found[len - 2] = 0;
        }
        value = found;
    } else {
        /* Not found: the default, without trailing blanks. */
        def = def ? def : "";
        size_t len = strlen(def);
        if (len >= sizeof found) len = sizeof found - 1;
        memcpy(found, def, len);
        while (len > 0 && isspace((unsigned char)found[len - 1])) len--;
        found[len] = 0;
        value = found;
    }
    size_t bytes = utf8_prefix(value, strlen(value), size - 1);
    memcpy(ret, value, bytes);
    ret[bytes] = 0;
    result = utf8_chars(ret, bytes);
    ini_free(&ini);
    return result;
}

static int write_profile_string(const char *app, const char *key, const char *value, const char *file)
{
    if (!app || !file)
        return 0;
    ini_t ini;
    ini_load(file, &ini);
    int header = find_section(&ini, app);
    if (!key) {
        /* No key: remove the whole section. */
        if (header >= 0) {
            int end = section_end(&ini, header);
            for (int i = end - 1; i >= header; i--)
                ini_remove(&ini, i);
        }
    } else {
        int line = header >= 0 ? find_key(&ini, header, key, NULL) : -1;
        if (!value) {
            /* No value: remove the key. */
            if (line >= 0)
                ini_remove(&ini, line);
        } else {
            size_t len = strlen(key) + strlen(value) + 2;
            char *text = malloc(len);
            snprintf(text, len, "%s=%s", key, value);
            if (line >= 0) {
                free(ini.lines[line]);
                ini.lines[line] = text;
                text = NULL;
            } else {
                if (header < 0) {
                    size_t hl = strlen(app) + 3;
                    char *h = malloc(hl);
                    snprintf(h, hl, "[%s]", app);
                    ini_add(&ini, ini.count, h);
                    free(h);
                    header = ini.count - 1;
                }
                /* After the section's last non-blank line. */
                int at = section_end(&ini, header);
                while (at > header + 1 && ini.lines[at - 1][0] == 0)
                    at--;
                ini_add(&ini, at, text);
            }
            free(text);
        }
    }
    int ok = ini_save(file, &ini);
    ini_free(&ini);
    return ok;
}

/* Mono copies each VB String argument back after the call, decoding as many bytes as the string
   has characters: a non-ASCII argument would end in the middle of a character there and throw.
   Once the call is done its input buffers are only copied back into the caller's ByVal
   parameters, so the bytes of non-ASCII characters are turned into '?' first. */
static void fold_non_ascii(const char *s)
{
    for (unsigned char *c = (unsigned char *)s; c && *c; c++)
        if (*c >= 0x80)
            *c = '?';
}

EXPORT int GetPrivateProfileStringW(const char *app, const char *key, const char *def,
                                    char *ret, int size, const char *file)
{
    int result = get_profile_string(app, key, def, ret, size, file);
    fold_non_ascii(app);
    fold_non_ascii(key);
    fold_non_ascii(def);
    fold_non_ascii(file);
    return result;
}

EXPORT int WritePrivateProfileStringW(const char *app, const char *key, const char *value, const char *file)
{
    int result = write_profile_string(app, key, value, file);
    fold_non_ascii(app);
    fold_non_ascii(key);
    fold_non_ascii(value);
    fold_non_ascii(file);
    return result;
}

/* ------------------------------------------------------------------ kernel32 */

/* Mono's FileStream takes only handles of its own handle table, not a descriptor made here, so
   CreateFile answers INVALID_HANDLE_VALUE (-1). */
EXPORT intptr_t CreateFile(const char *name, uint32_t access, uint32_t share, int32_t security,
                           uint32_t disposition, uint32_t flags, int32_t templ)
{
    return -1;
}

/* The only handles given out here are the stand-in tokens below: nothing to close. */
EXPORT int64_t CloseHandle(void *handle) { return 1; }

/* Linux paths have no 8.3 short form: both give the path itself. */
static int copy_path(const char *path, char *out, int size)
{
    if (!path)
        return 0;
    int chars = utf8_chars(path, strlen(path));
    if (!out || chars >= size)
        return chars + 1;
    strcpy(out, path);
    return chars;
}

EXPORT int GetShortPathName(const char *path, char *out, int size) { return copy_path(path, out, size); }
EXPORT int GetLongPathName(const char *path, char *out, int size) { return copy_path(path, out, size); }

/* The process already has its terminal (or none): no console window to create. */
EXPORT int32_t AllocConsole(void) { return 1; }
EXPORT void *GetConsoleWindow(void) { return NULL; }

/* STD_INPUT_HANDLE -10, STD_OUTPUT_HANDLE -11, STD_ERROR_HANDLE -12 are descriptors 0, 1, 2. */
EXPORT intptr_t GetStdHandle(int32_t which) { return which >= -12 && which <= -10 ? -10 - which : -1; }
EXPORT void SetStdHandle(int32_t which, void *handle) { }

/* ------------------------------------------------------------------ user32 (windows, menus) */

EXPORT intptr_t SendMessage(void *hwnd, int32_t msg, intptr_t wparam, intptr_t lparam) { return 0; }
EXPORT int32_t PostMessage(void *hwnd, uint32_t msg, intptr_t wparam, intptr_t lparam) { return 1; }
EXPORT int32_t ReleaseCapture(void) { return 1; }
EXPORT void *GetSystemMenu(void *hwnd, int32_t revert) { return hwnd; }
EXPORT int32_t InsertMenu(void *menu, int32_t pos, int32_t flags, intptr_t id, const char *text) { return 1; }
EXPORT int32_t SetWindowPos(void *hwnd, void *after, int32_t x, int32_t y, int32_t cx, int32_t cy, uint32_t flags) { return 1; }
EXPORT void *SetFocus(void *hwnd) { return NULL; }
EXPORT int32_t ShowWindow(void *hwnd, int32_t cmd) { return 0; }
EXPORT int32_t SetCursorPos(int32_t x, int32_t y) { return 1; }
EXPORT uint32_t GetWindowLong(void *hwnd, int32_t index) { return 0; }
EXPORT int32_t SetWindowLong(void *hwnd, int32_t index, uint32_t value) { return 0; }
EXPORT void *FindWindow(void *cls, const char *caption) { return NULL; }
EXPORT void *GetProcessWindowStation(void) { return (void *)1; }
EXPORT int32_t RegisterHotKey(void *hwnd, int32_t id, int32_t modifiers, int32_t key) { return 1; }
EXPORT int32_t UnregisterHotKey(void *hwnd, int32_t id) { return 1; }

/* The text goes to standard error; the answer is IDOK. */
EXPORT int32_t MessageBox(void *hwnd, const char *text, const char *caption, uint32_t type)
{
    fprintf(stderr, "%s: %s\n", caption ? caption : "", text ? text : "");
    return 1;
}

/* ------------------------------------------------------------------ advapi32 (accounts) */

/* A user SID S-1-5-21-a-b-c-1000 made from the account and machine names, so the same account
   always gets the same SID. Domain: the machine name. */
EXPORT int32_t LookupAccountName(const char *machine, const char *account, uint8_t *sid, int32_t *sidlen,
                                 char *domain, int32_t *domainlen, int32_t *use)
{
    char host[256] = "";
    gethostname(host, sizeof host - 1);
    uint32_t h[3] = { 2166136261u, 5381u, 0x9E3779B9u };
    for (const char *p = account ? account : ""; *p; p++) {
        unsigned char c = (unsigned char)tolower((unsigned char)*p);
        h[0] = (h[0] ^ c) * 16777619u;
        h[1] = h[1] * 33u + c;
    }
    for (const char *p = host; *p; p++)
        h[2] = (h[2] ^ (unsigned char)*p) * 16777619u;
    uint32_t sub[5] = { 21, h[0], h[1], h[2], 1000 };
    int need = 8 + 4 * 5;
    int hostchars = utf8_chars(host, strlen(host));
    if (!sidlen || *sidlen < need || !domainlen || *domainlen <= hostchars) {
        if (sidlen) *sidlen = need;
        if (domainlen) *domainlen = hostchars + 1;
        return 0;
    }
    sid[0] = 1;              /* revision */
    sid[1] = 5;              /* sub-authority count */
    memset(sid + 2, 0, 5);
    sid[7] = 5;              /* SECURITY_NT_AUTHORITY */
    for (int i = 0; i < 5; i++)
        for (int b = 0; b < 4; b++)
            sid[8 + 4 * i + b] = (uint8_t)(sub[i] >> (8 * b));
    *sidlen = need;
    strcpy(domain, host);
    *domainlen = hostchars;
    if (use) *use = 1;       /* SidTypeUser */
    return 1;
}

/* Logon gives the current user's id as token (Mono's WindowsIdentity takes a uid as token). */
EXPORT int32_t LogonUserA(const char *user, const char *domain, const char *password, int32_t type,
                          int32_t provider, intptr_t *token)
{
    if (token) *token = (intptr_t)getuid();
    return 1;
}

EXPORT int32_t DuplicateToken(intptr_t token, int32_t level, intptr_t *dup)
{
    if (dup) *dup = token;
    return 1;
}

EXPORT int64_t RevertToSelf(void) { return 1; }

/* ------------------------------------------------------------------ mpr (network drives) */

EXPORT int32_t WNetAddConnection2A(void *resource, const char *password, const char *user, int32_t flags) { return 0; }
EXPORT int32_t WNetCancelConnection2A(const char *name, int32_t flags, int32_t force) { return 0; }
EXPORT int32_t WNetRestoreConnectionW(int32_t hwnd, const char *drive) { return 0; }

/* ------------------------------------------------------------------ shell32 */

EXPORT void SHChangeNotify(int32_t event, int32_t flags, int32_t item1, int32_t item2) { }


/* ------------------------------------------------------------------ wininet */

EXPORT int32_t InternetSetOption(void *h, int32_t option, void *buf, int32_t len) { return 1; }
