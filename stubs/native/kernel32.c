/*
 * Stand-in for the Windows profile (INI file) API of kernel32, which Mono does not have.
 * It holds only the four calls that the program declares from "kernel32" (StartUpModule.vb):
 * GetPrivateProfileIntA, GetPrivateProfileStringA, WritePrivateProfileStringA and
 * WritePrivateProfileSectionA, reading and writing real INI files as Win32 does:
 *  - a missing file, section or key gives the caller's default;
 *  - section and key names match without regard to case; blanks around keys and values are dropped;
 *  - a key that exists is replaced in place, a new key goes after the last line of its section,
 *    a new section goes at the end of the file (which is created when missing);
 *  - a NULL key deletes a section, a NULL value deletes a key;
 *  - WritePrivateProfileSection replaces the keys of a section with its list ("k=v\0...\0\0");
 *    a NULL or empty list clears the section;
 *  - backslashes in paths are taken as slashes; CRLF and LF files are read, and a file keeps
 *    its line ending when written (CRLF for a new file).
 * Built with gcc as libkernel32.so, which Mono loads for Lib "kernel32".
 */
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

typedef struct {
    char **line;
    int count;
    int crlf;
} ini_file;

static char *fix_path(const char *path)
{
    char *p = strdup(path ? path : ""), *c;
    for (c = p; *c; c++)
        if (*c == '\\') *c = '/';
    return p;
}

/* Reads the file into lines; returns 0 when it cannot be read. */
static int ini_load(const char *path, ini_file *f)
{
    char *name = fix_path(path), *data, *s;
    FILE *fp = fopen(name, "rb");
    long size;
    f->line = NULL;
    f->count = 0;
    f->crlf = 1;
    free(name);
    if (!fp) return 0;
    fseek(fp, 0, SEEK_END);
    size = ftell(fp);
    fseek(fp, 0, SEEK_SET);
    data = malloc(size + 1);
    size = (long)fread(data, 1, size, fp);
    fclose(fp);
    data[size] = 0;
    f->crlf = size == 0 || strstr(data, "\r\n") != NULL;
    for (s = data; *s;) {
        char *end = strchr(s, '\n');
        size_t n = end ? (size_t)(end - s) : strlen(s);
        if (n > 0 && s[n - 1] == '\r') n--;
        f->line = realloc(f->line, sizeof(char *) * (f->count + 1));
        f->line[f->count] = strndup(s, n);
        f->count++;
        s = end ? end + 1 : s + strlen(s);
    }
    free(data);
    return 1;
}

static int ini_save(const char *path, ini_file *f)
{
    char *name = fix_path(path);
    FILE *fp = fopen(name, "wb");
    int i;
    free(name);
    if (!fp) return 0;
    for (i = 0; i < f->count; i++)
        fprintf(fp, "%s%s", f->line[i], f->crlf ? "\r\n" : "\n");
    return fclose(fp) == 0;
}

static void ini_free(ini_file *f)
{
    int i;
    for (i = 0; i < f->count; i++) free(f->line[i]);
    free(f->line);
}

static void ini_insert(ini_file *f, int at, char *text)
{
    f->line = realloc(f->line, sizeof(char *) * (f->count + 1));
    memmove(f->line + at + 1, f->line + at, sizeof(char *) * (f->count - at));
    f->line[at] = text;
    f->count++;
}

static void ini_remove(ini_file *f, int at)
{
    free(f->line[at]);
    memmove(f->line + at, f->line + at + 1, sizeof(char *) * (f->count - at - 1));
    f->count--;
}

/* Copies s without its leading and trailing blanks into a new string. */
static char *trimmed(const char *s, size_t n)
{
    while (n > 0 && isspace((unsigned char)*s)) { s++; n--; }
    while (n > 0 && isspace((unsigned char)s[n - 1])) n--;
    return strndup(s, n);
}

/* The section's name if the line is a header, else NULL. */
static char *section_of(const char *line)
{
    const char *s = line, *end;
    while (isspace((unsigned char)*s)) s++;
    if (*s != '[' || !(end = strchr(s, ']'))) return NULL;
    return trimmed(s + 1, end - s - 1);
}

/* Line of the header of section, or -1. */
static int find_section(ini_file *f, const char *section)
{
    int i;
    for (i = 0; i < f->count; i++) {
        char *name = section_of(f->line[i]);
        int same = name && strcasecmp(name, section) == 0;
        free(name);
        if (same) return i;
    }
    return -1;
}

/* First line after the section's last line (its next header or the end of the file). */
static int section_end(ini_file *f, int header)
{
    int i;
    for (i = header + 1; i < f->count; i++) {
        char *name = section_of(f->line[i]);
        free(name);
        if (name) break;
    }
    return i;
}

/* Line of key inside the section that starts at header, or -1; *value gets its value. */
static int find_key(ini_file *f, int header, const char *key, char **value)
{
    int i, end = section_end(f, header);
    for (i = header + 1; i < end; i++) {
        char *eq = strchr(f->line[i], '='), *name;
        int same;
        if (!eq) continue;
        name = trimmed(f->line[i], eq - f->line[i]);
        same = strcasecmp(name, key) == 0;
        free(name);
        if (same) {
            if (value) *value = trimmed(eq + 1, strlen(eq + 1));
            return i;
        }
    }
    return -1;
}

/* The value of key (a new string), or NULL when the file, section or key is missing. */
static char *lookup(const char *section, const char *key, const char *path)
{
    ini_file f;
    char *value = NULL;
    int header;
    if (!section || !key || !ini_load(path, &f)) return NULL;
    header = find_section(&f, section);
    if (header >= 0) find_key(&f, header, key, &value);
    ini_free(&f);
    return value;
}

unsigned int GetPrivateProfileIntA(const char *section, const char *key, int def, const char *path)
{
    char *value = lookup(section, key, path);
    long n;
    if (!value) return (unsigned int)def;
    n = strtol(value, NULL, 10);
    free(value);
    return (unsigned int)n;
}

unsigned int GetPrivateProfileStringA(const char *section, const char *key, const char *def,
                                      char *buffer, unsigned int size, const char *path)
{
    char *value = lookup(section, key, path);
    size_t n;
    if (!value) value = trimmed(def ? def : "", strlen(def ? def : ""));
    n = strlen(value);
    if (n >= 2 && (value[0] == '"' || value[0] == '\'') && value[n - 1] == value[0]) {
        memmove(value, value + 1, n - 2);
        value[n -= 2] = 0;
    }
    if (size == 0) { free(value); return 0; }
    if (n > size - 1) n = size - 1;
    memcpy(buffer, value, n);
    buffer[n] = 0;
    free(value);
    return (unsigned int)n;
}

static char *key_line(const char *key, const char *value)
{
    char *text = malloc(strlen(key) + strlen(value) + 2);
    sprintf(text, "%s=%s", key, value);
    return text;
}

/* Header line of section, added at the end of the file when missing. */
static int need_section(ini_file *f, const char *section)
{
    int header = find_section(f, section);
    if (header < 0) {
        char *text = malloc(strlen(section) + 3);
        sprintf(text, "[%s]", section);
        ini_insert(f, f->count, text);
        header = f->count - 1;
    }
    return header;
}

/* Where a new key goes: after the section's last non-blank line. */
static int append_at(ini_file *f, int header)
{
    int at = section_end(f, header);
    while (at > header + 1 && f->line[at - 1][strspn(f->line[at - 1], " \t")] == 0) at--;
    return at;
}

int WritePrivateProfileStringA(const char *section, const char *key, const char *value, const char *path)
{
    ini_file f;
    int header, at, ok;
    if (!section) return 0;
    ini_load(path, &f);
    header = find_section(&f, section);
    if (!key) {
        if (header >= 0) {
            int end = section_end(&f, header);
            while (end-- > header) ini_remove(&f, header);
        }
    } else if (!value) {
        if (header >= 0 && (at = find_key(&f, header, key, NULL)) >= 0) ini_remove(&f, at);
    } else {
        header = need_section(&f, section);
        at = find_key(&f, header, key, NULL);
        if (at >= 0) {
            free(f.line[at]);
            f.line[at] = key_line(key, value);
        } else {
            ini_insert(&f, append_at(&f, header), key_line(key, value));
        }
    }
    ok = ini_save(path, &f);
    ini_free(&f);
    return ok;
}

int WritePrivateProfileSectionA(const char *section, const char *list, const char *path)
{
    ini_file f;
    int header, at, ok;
    if (!section) return 0;
    ini_load(path, &f);
    header = need_section(&f, section);
    for (at = section_end(&f, header) - 1; at > header; at--)
        if (f.line[at][strspn(f.line[at], " \t")] != 0) ini_remove(&f, at);
    at = header + 1;
    for (; list && *list; list += strlen(list) + 1)
        ini_insert(&f, at++, strdup(list));
    ok = ini_save(path, &f);
    ini_free(&f);
    return ok;
}
