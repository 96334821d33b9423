/*
 * Stand-in for the three ini-file functions of the Windows kernel32.dll that CFileControl calls
 * (GetPrivateProfileStringA, WritePrivateProfileStringA, GetPrivateProfileIntA). They read and
 * write the named ini file for real: "[section]" lines, "key=value" lines, names compared without
 * case, spaces around names and values ignored, a missing file or key giving the default.
 * Backslashes in the file name are taken as directory separators. Built by gcc as libkernel32.so
 * into the program's output folder (Mono loads it for "kernel32").
 * VB's Declare passes every String as an in/out buffer, and Mono copies each one back taking the
 * string's length in characters as a length in bytes, which fails inside a multi-byte UTF-8
 * character. So after use, an argument holding non-ASCII text is blanked (the program never reads
 * those copies back), and a returned value is cut only between characters.
 */
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

/* Blanks a buffer that holds non-ASCII bytes, keeping its length (see above). */
static void ascii_only(const char *s)
{
    char *p;
    if (s == NULL) return;
    for (p = (char *)s; *p; p++)
        if ((unsigned char)*p >= 0x80) break;
    if (*p == 0) return;
    for (p = (char *)s; *p; p++) *p = ' ';
}

static void unix_path(const char *name, char *path, size_t size)
{
    size_t i;
    snprintf(path, size, "%s", name ? name : "");
    for (i = 0; path[i]; i++)
        if (path[i] == '\\') path[i] = '/';
}

/* Whole file into memory (empty text when missing); the caller frees it. */
static char *read_all(const char *name, size_t *len)
{
    char path[4096];
    FILE *f;
    char *text;
    long n;
    unix_path(name, path, sizeof path);
    f = fopen(path, "rb");
    if (!f) { *len = 0; return calloc(1, 1); }
    fseek(f, 0, SEEK_END);
    n = ftell(f);
    fseek(f, 0, SEEK_SET);
    text = malloc((size_t)n + 1);
    *len = fread(text, 1, (size_t)n, f);
    text[*len] = 0;
    fclose(f);
    return text;
}

/* Copies s[0..n) into out without the surrounding blanks. */
static void trim_copy(const char *s, size_t n, char *out, size_t size)
{
    while (n > 0 && isspace((unsigned char)*s)) { s++; n--; }
    while (n > 0 && isspace((unsigned char)s[n - 1])) n--;
    if (n >= size) n = size - 1;
    memcpy(out, s, n);
    out[n] = 0;
}

/*
 * Walks the lines of text. For each line it reports where the line starts and ends, the section
 * the line belongs to, and, for "key=value" lines, the key and value.
 */
struct line {
    const char *start, *end, *next;
    int is_section;
    char section[256], key[256], value[4096];
};

static int next_line(const char *pos, struct line *ln, const char *cur_section)
{
    const char *eq;
    char buf[4096];
    if (*pos == 0) return 0;
    ln->start = pos;
    ln->end = strchr(pos, '\n');
    if (!ln->end) ln->end = pos + strlen(pos);
    ln->next = *ln->end ? ln->end + 1 : ln->end;
    trim_copy(pos, (size_t)(ln->end - pos), buf, sizeof buf);
    ln->is_section = 0;
    ln->key[0] = ln->value[0] = 0;
    snprintf(ln->section, sizeof ln->section, "%s", cur_section);
    if (buf[0] == '[') {
        char *close = strchr(buf, ']');
        if (close) *close = 0;
        trim_copy(buf + 1, strlen(buf + 1), ln->section, sizeof ln->section);
        ln->is_section = 1;
    } else if (buf[0] != ';' && (eq = strchr(buf, '=')) != NULL) {
        trim_copy(buf, (size_t)(eq - buf), ln->key, sizeof ln->key);
        trim_copy(eq + 1, strlen(eq + 1), ln->value, sizeof ln->value);
    }
    return 1;
}

/* Looks a value up; 1 when found. */
static int find_value(const char *section, const char *key, const char *file, char *out, size_t size)
{
    size_t len;
    char *text = read_all(file, &len);
    char cur[256] = "";
    const char *pos = text;
    struct line ln;
    int found = 0;
    while (next_line(pos, &ln, cur)) {
        snprintf(cur, sizeof cur, "%s", ln.section);
        if (!ln.is_section && ln.key[0] && strcasecmp(ln.section, section) == 0 && strcasecmp(ln.key, key) == 0) {
            size_t n = strlen(ln.value);
            if (n >= size) n = size - 1;
            memcpy(out, ln.value, n);
            out[n] = 0;
            found = 1;
            break;
        }
        pos = ln.next;
    }
    free(text);
    return found;
}

int GetPrivateProfileStringA(const char *section, const char *key, const char *def,
                             char *ret, int size, const char *file)
{
    char value[4096];
    size_t n;
    if (ret == NULL || size <= 0) return 0;
    if (section == NULL || key == NULL || !find_value(section, key, file, value, sizeof value))
        trim_copy(def ? def : "", strlen(def ? def : ""), value, sizeof value);
    n = strlen(value);
    if (n > (size_t)size - 1) {
        n = (size_t)size - 1;
        while (n > 0 && ((unsigned char)value[n] & 0xC0) == 0x80) n--;
    }
    memcpy(ret, value, n);
    ret[n] = 0;
    ascii_only(section); ascii_only(key); ascii_only(def); ascii_only(file);
    return (int)n;
}

int GetPrivateProfileIntA(const char *section, const char *key, int def, const char *file)
{
    char value[4096];
    char *end;
    long n = def;
    if (section != NULL && key != NULL && find_value(section, key, file, value, sizeof value)) {
        n = strtol(value, &end, 10);
        if (end == value) n = 0;
    }
    ascii_only(section); ascii_only(key); ascii_only(file);
    return (int)n;
}

/*
 * Sets key in section (adding the section at the end and the key at the end of its section when
 * missing). Nonzero on success.
 */
int WritePrivateProfileStringA(const char *section, const char *key, const char *value, const char *file)
{
    size_t len;
    char *text, path[4096], cur[256] = "";
    const char *pos;
    struct line ln;
    FILE *f;
    int in_section = 0, seen_section = 0, done = 0;
    if (section == NULL) return 0;
    text = read_all(file, &len);
    unix_path(file, path, sizeof path);
    f = fopen(path, "wb");
    if (!f) { free(text); ascii_only(key); ascii_only(value); ascii_only(file); return 0; }
    pos = text;
    while (next_line(pos, &ln, cur)) {
        int keep = 1;
        snprintf(cur, sizeof cur, "%s", ln.section);
        if (ln.is_section) {
            if (in_section && !done) {
                fprintf(f, "%s=%s\n", key, value);
                done = 1;
            }
            in_section = strcasecmp(ln.section, section) == 0;
            if (in_section) seen_section = 1;
        } else if (in_section && ln.key[0] && strcasecmp(ln.key, key) == 0) {
            keep = 0;
            if (!done) { fprintf(f, "%s=%s\n", key, value); done = 1; }
        }
        if (keep) {
            fwrite(ln.start, 1, (size_t)(ln.end - ln.start), f);
            fputc('\n', f);
        }
        pos = ln.next;
    }
    if (!done) {
        if (!seen_section) fprintf(f, "[%s]\n", section);
        fprintf(f, "%s=%s\n", key, value);
    }
    fclose(f);
    free(text);
    ascii_only(section); ascii_only(key); ascii_only(value); ascii_only(file);
    return 1;
}
