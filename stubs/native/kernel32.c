/* Stand-in for the two kernel32 calls of Cashier_main.vb (GetINI / WriteINI) on a machine without
   Windows: built as libkernel32.so into the program's folder, where Mono's DllImport finds it.
   It reads and writes a plain INI file: [section] lines and key=value lines. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

static char *read_all(const char *path)
{
    FILE *f = fopen(path, "rb");
    long n = 0;
    char *text;
    if (f) { fseek(f, 0, SEEK_END); n = ftell(f); fseek(f, 0, SEEK_SET); }
    text = calloc(n + 1, 1);
    if (f) { n = (long)fread(text, 1, n, f); text[n] = 0; fclose(f); }
    return text;
}

/* Finds key in section; returns the start of its line (value after '=') and sets *section_end to
   where a new key of that section goes (NULL when the section is missing). */
static char *find_key(char *text, const char *section, const char *key, char **section_end, char **value)
{
    char *line = text, *found = NULL;
    int inside = 0;
    size_t sl = strlen(section), kl = strlen(key);
    *section_end = NULL;
    while (*line) {
        char *next = strchr(line, '\n');
        next = next ? next + 1 : line + strlen(line);
        if (*line == '[') {
            inside = strncasecmp(line + 1, section, sl) == 0 && line[sl + 1] == ']';
            if (inside) *section_end = next;
        } else if (inside) {
            if (*line != '\n' && *line != '\r') *section_end = next;
            if (!found && strncasecmp(line, key, kl) == 0 && line[kl] == '=') { found = line; *value = line + kl + 1; }
        }
        line = next;
    }
    return found;
}

int GetPrivateProfileStringA(const char *section, const char *key, const char *def, char *buffer, int size, const char *path)
{
    char *text = read_all(path), *end, *value = NULL;
    const char *from = def ? def : "";
    int n = 0;
    if (find_key(text, section, key, &end, &value)) from = value;
    while (n < size - 1 && from[n] && from[n] != '\n' && from[n] != '\r') { buffer[n] = from[n]; n++; }
    if (size > 0) buffer[n] = 0;
    free(text);
    return n;
}

int WritePrivateProfileStringA(const char *section, const char *key, const char *value, const char *path)
{
    char *text = read_all(path), *end, *old = NULL, *line, *rest;
    FILE *f;
    line = find_key(text, section, key, &end, &old);
    if (!(f = fopen(path, "wb"))) { free(text); return 0; }
    if (line) {
        rest = strchr(line, '\n');
        fwrite(text, 1, line - text, f);
        fprintf(f, "%s=%s\n%s", key, value, rest ? rest + 1 : "");
    } else if (end) {
        fwrite(text, 1, end - text, f);
        if (end > text && end[-1] != '\n') fputc('\n', f);
        fprintf(f, "%s=%s\n%s", key, value, end);
    } else {
        fputs(text, f);
        if (*text && text[strlen(text) - 1] != '\n') fputc('\n', f);
        fprintf(f, "[%s]\n%s=%s\n", section, key, value);
    }
    fclose(f);
    free(text);
    return 1;
}
