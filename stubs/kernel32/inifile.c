/* Stand-in for the two kernel32.dll ini calls that modUpdate declares
 * (GetPrivateProfileStringA, WritePrivateProfileStringA), which Mono does not have.
 * Reads and writes real ini files: sections and keys matched without case, the default
 * value when a key is missing, values cut to the buffer size; backslashes in the file
 * name are taken as '/'. Loaded with LD_PRELOAD by the start and test scripts. */
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

static char *unix_path(const char *file) {
    char *p = strdup(file), *c;
    for (c = p; *c; c++) if (*c == '\\') *c = '/';
    return p;
}

static char *read_all(const char *path) {
    FILE *f = fopen(path, "rb");
    long n;
    char *buf;
    if (!f) return NULL;
    fseek(f, 0, SEEK_END); n = ftell(f); fseek(f, 0, SEEK_SET);
    buf = malloc(n + 1);
    n = (long)fread(buf, 1, n, f);
    buf[n] = 0;
    fclose(f);
    return buf;
}

static char *trim(char *s) {
    char *e;
    while (isspace((unsigned char)*s)) s++;
    e = s + strlen(s);
    while (e > s && isspace((unsigned char)e[-1])) *--e = 0;
    return s;
}

/* Section name of a "[name]" line (trimmed, in place), or NULL. */
static char *section_of(char *line) {
    char *s = trim(line), *e;
    if (*s != '[' || !(e = strchr(s, ']'))) return NULL;
    *e = 0;
    return trim(s + 1);
}

/* Key of a "key=value" line; *value gets the trimmed value. */
static char *key_of(char *line, char **value) {
    char *eq = strchr(line, '=');
    if (!eq) return NULL;
    *eq = 0;
    *value = trim(eq + 1);
    return trim(line);
}

int GetPrivateProfileStringA(const char *app, const char *key, const char *def,
                             char *ret, int size, const char *file) {
    char *path = unix_path(file), *text = read_all(path), *line, *save = NULL, *value = NULL;
    const char *found = def ? def : "";
    int in_section = 0, n;
    size_t vlen;
    if (size <= 0) { free(path); free(text); return 0; }
    for (line = text ? strtok_r(text, "\r\n", &save) : NULL; line && app && key; line = strtok_r(NULL, "\r\n", &save)) {
        char *sec = section_of(strcpy(alloca(strlen(line) + 1), line)), *k;
        if (sec) { in_section = strcasecmp(sec, app) == 0; continue; }
        if (in_section && (k = key_of(line, &value)) && strcasecmp(k, key) == 0) {
            vlen = strlen(value);
            if (vlen >= 2 && (*value == '"' || *value == '\'') && value[vlen - 1] == *value) {
                value[vlen - 1] = 0;
                value++;
            }
            found = value;
            break;
        }
    }
    n = (int)strlen(found);
    if (n > size - 1) n = size - 1;
    memcpy(ret, found, n);
    ret[n] = 0;
    free(path);
    free(text);
    return n;
}

/* key NULL removes the section, value NULL removes the key; the file is made when missing. */
int WritePrivateProfileStringA(const char *app, const char *key, const char *value, const char *file) {
    char *path = unix_path(file), *text = read_all(path), *line, *next, *v;
    size_t cap = (text ? strlen(text) : 0) + strlen(app ? app : "") + strlen(key ? key : "") + strlen(value ? value : "") + 16;
    char *out = malloc(cap), *o = out;
    int in_section = 0, seen_section = 0, done = 0;
    FILE *f;
    if (!app) { free(path); free(text); free(out); return 0; }
    *out = 0;
    for (line = text; line && *line; line = next) {
        size_t len = strcspn(line, "\n");
        char *copy = strndup(line, len), *sec;
        next = line[len] ? line + len + 1 : line + len;
        if ((sec = section_of(strcpy(alloca(len + 1), copy)))) {
            if (in_section && !done && key && value) { o += sprintf(o, "%s=%s\n", key, value); done = 1; }
            in_section = strcasecmp(sec, app) == 0;
            seen_section |= in_section;
            if (in_section && !key) { free(copy); continue; }
        } else if (in_section) {
            char *k = key_of(strcpy(alloca(len + 1), copy), &v);
            if (!key || (k && strcasecmp(k, key) == 0)) {
                if (key && value && !done) { o += sprintf(o, "%s=%s\n", key, value); done = 1; }
                free(copy);
                continue;
            }
        }
        o += sprintf(o, "%s\n", copy);
        free(copy);
    }
    if (!done && key && value) {
        if (!seen_section) o += sprintf(o, "[%s]\n", app);
        o += sprintf(o, "%s=%s\n", key, value);
    }
    f = fopen(path, "wb");
    if (f) { fwrite(out, 1, o - out, f); fclose(f); }
    free(path);
    free(text);
    free(out);
    return f != NULL;
}
