/*
 * Stand-in for the Windows API functions the project declares (KERNEL32 profile functions,
 * user32 GetWindow and SendMessage), which mono cannot reach on Linux. Mono sends the calls here
 * through the <dllmap> entries of dllmap.config. Strings arrive as UTF-8 and INI files are read
 * and written as UTF-8 text of [section] and key=value lines; section and key names compare
 * without regard to letter case, as on Windows.
 */
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

typedef struct {
    char **lines;
    int count;
} ini_t;

static char *trim(char *s)
{
    char *end;
    while (isspace((unsigned char)*s)) s++;
    end = s + strlen(s);
    while (end > s && isspace((unsigned char)end[-1])) end--;
    *end = '\0';
    return s;
}

/* Opens a file named the Windows way: backslashes separate folders, as MONO_IOMAP=all lets the
 * managed side write them. */
static FILE *open_file(const char *path, const char *mode)
{
    char name[4096], *p;
    snprintf(name, sizeof name, "%s", path);
    for (p = name; *p != '\0'; p++) {
        if (*p == '\\') *p = '/';
    }
    return fopen(name, mode);
}

/* Reads every line of the file; a missing file gives no lines. */
static void ini_load(const char *path, ini_t *ini)
{
    FILE *fp = open_file(path, "rb");
    char *text = NULL, *line, *next;
    long size;

    ini->lines = NULL;
    ini->count = 0;
    if (fp == NULL) return;
    fseek(fp, 0, SEEK_END);
    size = ftell(fp);
    fseek(fp, 0, SEEK_SET);
    text = calloc((size_t)size + 1, 1);
    if (fread(text, 1, (size_t)size, fp) != (size_t)size) size = 0;
    text[size] = '\0';
    fclose(fp);

    line = text;
    if ((unsigned char)line[0] == 0xEF && (unsigned char)line[1] == 0xBB && (unsigned char)line[2] == 0xBF) line += 3;
    while (*line != '\0') {
        size_t len;
        next = strchr(line, '\n');
        len = next ? (size_t)(next - line) : strlen(line);
        if (len > 0 && line[len - 1] == '\r') len--;
        ini->lines = realloc(ini->lines, sizeof(char *) * (size_t)(ini->count + 1));
        ini->lines[ini->count] = strndup(line, len);
        ini->count++;
        if (next == NULL) break;
        line = next + 1;
    }
    free(text);
}

static int ini_save(const char *path, ini_t *ini)
{
    FILE *fp = open_file(path, "wb");
    int i;
    if (fp == NULL) return 0;
    for (i = 0; i < ini->count; i++) fprintf(fp, "%s\n", ini->lines[i]);
    return fclose(fp) == 0;
}

static void ini_free(ini_t *ini)
{
    int i;
    for (i = 0; i < ini->count; i++) free(ini->lines[i]);
    free(ini->lines);
}

static void ini_remove(ini_t *ini, int index)
{
    free(ini->lines[index]);
    memmove(&ini->lines[index], &ini->lines[index + 1], sizeof(char *) * (size_t)(ini->count - index - 1));
    ini->count--;
}

static void ini_insert(ini_t *ini, int index, const char *text)
{
    ini->lines = realloc(ini->lines, sizeof(char *) * (size_t)(ini->count + 1));
    memmove(&ini->lines[index + 1], &ini->lines[index], sizeof(char *) * (size_t)(ini->count - index));
    ini->lines[index] = strdup(text);
    ini->count++;
}

static int is_blank(const char *line)
{
    while (isspace((unsigned char)*line)) line++;
    return *line == '\0';
}

/* Whether the line is a section header; with name given, whether it is that section's. */
static int is_section(const char *line, const char *name)
{
    char buf[1024], *s, *close;
    snprintf(buf, sizeof buf, "%s", line);
    s = trim(buf);
    if (*s != '[' || (close = strchr(s, ']')) == NULL) return 0;
    if (name == NULL) return 1;
    *close = '\0';
    return strcasecmp(trim(s + 1), name) == 0;
}

/* Whether the line is key=value for that key; the value, trimmed, goes to value. */
static int is_key(const char *line, const char *key, char *value, size_t size)
{
    char buf[4096], *s, *eq;
    snprintf(buf, sizeof buf, "%s", line);
    s = trim(buf);
    if (*s == ';' || *s == '[' || (eq = strchr(s, '=')) == NULL) return 0;
    *eq = '\0';
    if (key != NULL && strcasecmp(trim(s), key) != 0) return 0;
    if (value != NULL) snprintf(value, size, "%s", trim(eq + 1));
    return 1;
}

/* The section's header line and the line after its last entry; -1 when it is missing. */
static int find_section(ini_t *ini, const char *app, int *end)
{
    int i, start = -1;
    for (i = 0; i < ini->count; i++) {
        if (is_section(ini->lines[i], app)) { start = i; break; }
    }
    if (start < 0) return -1;
    for (i = start + 1; i < ini->count && !is_section(ini->lines[i], NULL); i++) ;
    while (i > start + 1 && is_blank(ini->lines[i - 1])) i--;
    *end = i;
    return start;
}

static int find_value(const char *app, const char *key, const char *file, char *value, size_t size)
{
    ini_t ini;
    int start, end, i, found = 0;
    ini_load(file, &ini);
    start = find_section(&ini, app, &end);
    for (i = start + 1; start >= 0 && i < end && !found; i++) found = is_key(ini.lines[i], key, value, size);
    ini_free(&ini);
    return found;
}

int GetPrivateProfileString(const char *app, const char *key, const char *def, char *ret, int size, const char *file)
{
    char value[4096];
    const char *src = def ? def : "";
    int len;
    if (ret == NULL || size <= 0) return 0;
    if (app != NULL && key != NULL && find_value(app, key, file, value, sizeof value)) src = value;
    len = (int)strlen(src);
    /* A longer value is cut at the last whole UTF-8 character that fits. */
    if (len > size - 1) {
        len = size - 1;
        while (len > 0 && ((unsigned char)src[len] & 0xC0) == 0x80) len--;
    }
    memcpy(ret, src, (size_t)len);
    ret[len] = '\0';
    return len;
}

int GetPrivateProfileInt(const char *app, const char *key, int def, const char *file)
{
    char value[4096];
    if (!find_value(app, key, file, value, sizeof value)) return def;
    return (int)strtol(value, NULL, 10);
}

/* A null key deletes the section, a null value deletes the key; otherwise the key is set. */
int WritePrivateProfileString(const char *app, const char *key, const char *value, const char *file)
{
    ini_t ini;
    int start, end = 0, i, ok;
    char line[4096];
    if (app == NULL) return 1;
    ini_load(file, &ini);
    start = find_section(&ini, app, &end);
    if (key == NULL) {
        if (start >= 0) {
            ini_remove(&ini, start);
            while (start < ini.count && !is_section(ini.lines[start], NULL)) ini_remove(&ini, start);
        }
    } else {
        int at = -1;
        for (i = start + 1; start >= 0 && i < end; i++) {
            if (is_key(ini.lines[i], key, NULL, 0)) { at = i; break; }
        }
        if (value == NULL) {
            if (at >= 0) ini_remove(&ini, at);
        } else {
            snprintf(line, sizeof line, "%s=%s", key, value);
            if (at >= 0) {
                free(ini.lines[at]);
                ini.lines[at] = strdup(line);
            } else {
                if (start < 0) {
                    snprintf(line, sizeof line, "[%s]", app);
                    ini_insert(&ini, ini.count, line);
                    end = ini.count;
                    snprintf(line, sizeof line, "%s=%s", key, value);
                }
                ini_insert(&ini, end, line);
            }
        }
    }
    ok = ini_save(file, &ini);
    ini_free(&ini);
    return ok;
}

/* Every key=value line of the section, each followed by a null and the list by one more. */
int GetPrivateProfileSectionA(const char *app, char *ret, int size, const char *file)
{
    ini_t ini;
    int start, end = 0, i, used = 0;
    if (ret == NULL || size < 2) return 0;
    ini_load(file, &ini);
    start = find_section(&ini, app, &end);
    for (i = start + 1; start >= 0 && i < end; i++) {
        char buf[4096], *s;
        int len;
        if (!is_key(ini.lines[i], NULL, NULL, 0)) continue;
        snprintf(buf, sizeof buf, "%s", ini.lines[i]);
        s = trim(buf);
        len = (int)strlen(s);
        if (used + len + 2 > size) {
            ret[size - 2] = ret[size - 1] = '\0';
            ini_free(&ini);
            return size - 2;
        }
        memcpy(ret + used, s, (size_t)len + 1);
        used += len + 1;
    }
    ret[used] = '\0';
    if (used == 0) ret[1] = '\0';
    ini_free(&ini);
    return used;
}

/* Replaces the section's entries with the null-separated list, which ends in a double null. */
int WritePrivateProfileSectionA(const char *app, const char *list, const char *file)
{
    ini_t ini;
    int start, end = 0, ok;
    const char *p;
    char header[1024];
    if (app == NULL) return 0;
    ini_load(file, &ini);
    start = find_section(&ini, app, &end);
    if (start < 0) {
        snprintf(header, sizeof header, "[%s]", app);
        ini_insert(&ini, ini.count, header);
        start = ini.count - 1;
        end = ini.count;
    }
    while (end > start + 1) ini_remove(&ini, --end);
    if (list == NULL) {
        ini_remove(&ini, start);
    } else {
        for (p = list; *p != '\0'; p += strlen(p) + 1) ini_insert(&ini, end++, p);
    }
    ok = ini_save(file, &ini);
    ini_free(&ini);
    return ok;
}

/* Mono's controls have no native child windows, so there is none to find. */
void *GetWindow(void *hwnd, int cmd)
{
    (void)hwnd;
    (void)cmd;
    return NULL;
}

/* No window receives the message. */
int SendMessage(void *hwnd, int msg, int wparam, int lparam)
{
    (void)hwnd;
    (void)msg;
    (void)wparam;
    (void)lparam;
    return 0;
}
