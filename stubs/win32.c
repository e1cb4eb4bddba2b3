/* Stand-in for the Windows DLLs kernel32 and user32, which this machine has not got. Built as
 * libkernel32.so, libuser32.so and libUser32.so.
 * kernel32: the private-profile (INI) calls do the real work on the real file (backslashes in the
 * path are taken as slashes). Mono hands the strings over, and takes the buffer back, as UTF-8; the
 * count returned is in characters.
 * user32: a desktop on which no other program's window exists: FindWindow finds none, posts and
 * sends deliver nothing, RegisterWindowMessage gives one id per name in 0xC000-0xFFFF. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <stdint.h>

typedef struct { int left, top, right, bottom; } RECT;

static char *unix_path(const char *p) {
    char *s = strdup(p), *c;
    for (c = s; *c; c++) if (*c == '\\') *c = '/';
    return s;
}

static char *read_file(const char *path) {
    FILE *f = fopen(path, "rb");
    long n;
    char *buf;
    if (!f) return strdup("");
    fseek(f, 0, SEEK_END); n = ftell(f); fseek(f, 0, SEEK_SET);
    buf = malloc(n + 1);
    n = (long)fread(buf, 1, n, f);
    buf[n] = 0;
    fclose(f);
    return buf;
}

/* Copies the line [s, e) without its CR and surrounding blanks into out. */
static void trimmed(const char *s, const char *e, char *out, size_t max) {
    size_t n;
    while (s < e && (*s == ' ' || *s == '\t')) s++;
    while (e > s && (e[-1] == '\r' || e[-1] == ' ' || e[-1] == '\t')) e--;
    n = (size_t)(e - s) < max - 1 ? (size_t)(e - s) : max - 1;
    memcpy(out, s, n);
    out[n] = 0;
}

/* Finds the value of key in section: returns 1 and copies it to out when found. */
static int ini_find(const char *text, const char *section, const char *key, char *out, size_t max) {
    const char *p = text;
    char line[4096];
    int in = 0;
    while (*p) {
        const char *e = strchr(p, '\n');
        if (!e) e = p + strlen(p);
        trimmed(p, e, line, sizeof line);
        if (line[0] == '[') {
            char *close = strchr(line, ']');
            if (close) *close = 0;
            in = strcasecmp(line + 1, section) == 0;
        } else if (in) {
            char *eq = strchr(line, '=');
            if (eq) {
                char name[4096];
                trimmed(line, eq, name, sizeof name);
                if (strcasecmp(name, key) == 0) {
                    trimmed(eq + 1, eq + strlen(eq), out, max);
                    return 1;
                }
            }
        }
        p = *e ? e + 1 : e;
    }
    return 0;
}

static int utf8_chars(const char *s) {
    int n = 0;
    for (; *s; s++) if ((*s & 0xC0) != 0x80) n++;
    return n;
}

int GetPrivateProfileStringW(const char *section, const char *key, const char *def, char *buf, int size, const char *file) {
    char *path, *text, value[4096];
    if (size <= 0 || !buf) return 0;
    path = unix_path(file);
    text = read_file(path);
    if (!section || !key || !ini_find(text, section, key, value, sizeof value))
        snprintf(value, sizeof value, "%s", def ? def : "");
    free(text); free(path);
    if ((int)strlen(value) >= size) {
        int n = size - 1;
        while (n > 0 && (value[n] & 0xC0) == 0x80) n--;
        value[n] = 0;
    }
    strcpy(buf, value);
    return utf8_chars(value);
}

/* Sets key=value in section (value NULL removes the key, key NULL the section), keeping the rest. */
int WritePrivateProfileStringW(const char *section, const char *key, const char *value, const char *file) {
    char *path, *text, line[4096];
    const char *p;
    int in = 0, done = 0;
    FILE *f;
    if (!section || !file) return 0;
    path = unix_path(file);
    text = read_file(path);
    f = fopen(path, "wb");
    if (!f) { free(text); free(path); return 0; }
    for (p = text; *p;) {
        const char *e = strchr(p, '\n');
        int keep = 1;
        if (!e) e = p + strlen(p);
        trimmed(p, e, line, sizeof line);
        if (line[0] == '[') {
            char name[4096], *close;
            strcpy(name, line + 1);
            if ((close = strchr(name, ']'))) *close = 0;
            if (in && !done && key && value) { fprintf(f, "%s=%s\r\n", key, value); done = 1; }
            in = strcasecmp(name, section) == 0;
            if (in && !key) keep = 0;
        } else if (in) {
            char *eq = strchr(line, '=');
            keep = key != NULL;
            if (eq && key) {
                char name[4096];
                trimmed(line, eq, name, sizeof name);
                if (strcasecmp(name, key) == 0) {
                    keep = 0;
                    if (value && !done) { fprintf(f, "%s=%s\r\n", key, value); done = 1; }
                }
            }
        }
        if (keep && line[0]) fprintf(f, "%s\r\n", line);
        p = *e ? e + 1 : e;
    }
    if (!done && key && value) {
        if (!in) fprintf(f, "[%s]\r\n", section);
        fprintf(f, "%s=%s\r\n", key, value);
    }
    fclose(f);
    free(text); free(path);
    return 1;
}

void *FindWindow(const char *cls, const char *name) { (void)cls; (void)name; return 0; }

int PostMessage(void *hwnd, unsigned msg, intptr_t w, intptr_t l) { (void)hwnd; (void)msg; (void)w; (void)l; return 0; }
int PostMessageA(void *hwnd, unsigned msg, intptr_t w, intptr_t l) { return PostMessage(hwnd, msg, w, l); }
intptr_t SendMessage(void *hwnd, unsigned msg, intptr_t w, const char *l) { (void)hwnd; (void)msg; (void)w; (void)l; return 0; }

static char *messages[0x4000];
static int message_count;

unsigned RegisterWindowMessage(const char *name) {
    int i;
    if (!name || !*name) return 0;
    for (i = 0; i < message_count; i++) if (strcasecmp(messages[i], name) == 0) return 0xC000 + i;
    if (message_count == 0x4000) return 0;
    messages[message_count] = strdup(name);
    return 0xC000 + message_count++;
}

int SetWindowPos(void *hwnd, void *after, int x, int y, int cx, int cy, unsigned flags) {
    (void)hwnd; (void)after; (void)x; (void)y; (void)cx; (void)cy; (void)flags; return 0;
}

int GetWindowRect(int hwnd, RECT *r) { (void)hwnd; memset(r, 0, sizeof *r); return 0; }
int CopyRect(RECT *dst, const RECT *src) { if (!dst || !src) return 0; *dst = *src; return 1; }
