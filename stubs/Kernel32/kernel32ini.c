/*
 * Stand-in for the two ini-file calls of Windows' Kernel32 that AcessoDados declares
 * (ProcessaArquivosIni: GetPrivateProfileString / WritePrivateProfileString), so that the
 * program's own ini settings ([ConfigBanco] ...) can be read and written under Mono on Linux.
 * Not the real Kernel32: only these two calls, on UTF-8 strings (Mono's marshalling of
 * Declare Auto strings off Windows). Sections and keys match without regard to case.
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <ctype.h>

static char *trim(char *s)
{
    char *e;
    while (*s && isspace((unsigned char)*s)) s++;
    e = s + strlen(s);
    while (e > s && isspace((unsigned char)e[-1])) *--e = 0;
    return s;
}

static char *read_all(const char *file)
{
    FILE *f = fopen(file, "rb");
    long n;
    char *buf;
    if (!f) return NULL;
    fseek(f, 0, SEEK_END);
    n = ftell(f);
    fseek(f, 0, SEEK_SET);
    buf = malloc(n + 1);
    if (buf && fread(buf, 1, n, f) != (size_t)n) n = 0;
    if (buf) buf[n] = 0;
    fclose(f);
    return buf;
}

/* Is line (already trimmed) the header of section? */
static int is_section(const char *line, const char *section)
{
    size_t n = strlen(section);
    return line[0] == '[' && strncasecmp(line + 1, section, n) == 0 && line[n + 1] == ']';
}

/* If line is "key=value" for key, returns the value (trimmed), else NULL. */
static char *value_of(char *line, const char *key)
{
    char *eq = strchr(line, '=');
    if (!eq) return NULL;
    *eq = 0;
    if (strcasecmp(trim(line), key) != 0) { *eq = '='; return NULL; }
    return trim(eq + 1);
}

int GetPrivateProfileString(const char *section, const char *key, const char *def,
                            char *out, int size, const char *file)
{
    char *text = read_all(file), *line, *save = NULL, *found = NULL;
    int in = 0, n;
    if (text)
        for (line = strtok_r(text, "\r\n", &save); line; line = strtok_r(NULL, "\r\n", &save)) {
            char *t = trim(line);
            if (t[0] == '[') { in = is_section(t, section); continue; }
            if (in && (found = value_of(t, key)) != NULL) break;
        }
    if (!found) found = (char *)(def ? def : "");
    if (size <= 0) { free(text); return 0; }
    n = (int)strlen(found);
    if (n > size - 1) n = size - 1;
    memcpy(out, found, n);
    out[n] = 0;
    free(text);
    return n;
}

int WritePrivateProfileString(const char *section, const char *key, const char *value, const char *file)
{
    char *text = read_all(file), *p, *next;
    FILE *f;
    int in = 0, done = 0, seen = 0;
    if (!section || !key) return 0;
    f = fopen(file, "wb");
    if (!f) { free(text); return 0; }
    for (p = text; p && *p; p = next) {
        size_t len = strcspn(p, "\n");
        char *copy = strndup(p, len), *t = trim(copy);
        next = p + len + (p[len] == '\n');
        if (t[0] == '[') {
            if (in && !done && value) { fprintf(f, "%s=%s\r\n", key, value); done = 1; }
            in = is_section(t, section);
            seen |= in;
        } else if (in && value_of(t, key)) {
            free(copy);
            if (!done && value) { fprintf(f, "%s=%s\r\n", key, value); done = 1; }
            continue;
        }
        free(copy);
        fwrite(p, 1, next - p, f);
    }
    if (value && !done) {
        if (!seen) fprintf(f, "[%s]\r\n", section);
        fprintf(f, "%s=%s\r\n", key, value);
    }
    fclose(f);
    free(text);
    return 1;
}
