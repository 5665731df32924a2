/* Stand-in for the kernel32 calls the program declares, for running under Mono on Linux.
 * Mono finds it as libkernel32.so on LD_LIBRARY_PATH.
 *  - GetPrivateProfileStringA / WritePrivateProfileStringA: a real INI file read and write.
 *  - QueryDosDeviceA: the DOS device names, here the COM<n> entries of the working folder. */
#include <ctype.h>
#include <dirent.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

#define LINE_MAX_LEN 1024
#define LINES_MAX 512

static char *trim(char *s) {
    while (isspace((unsigned char)*s)) s++;
    char *e = s + strlen(s);
    while (e > s && isspace((unsigned char)e[-1])) *--e = '\0';
    return s;
}

/* Reads the file's lines (without line ends) into lines; returns the count. */
static int read_lines(const char *file, char lines[][LINE_MAX_LEN]) {
    FILE *f = fopen(file, "r");
    int n = 0;
    if (!f) return 0;
    while (n < LINES_MAX && fgets(lines[n], LINE_MAX_LEN, f)) {
        lines[n][strcspn(lines[n], "\r\n")] = '\0';
        n++;
    }
    fclose(f);
    return n;
}

/* Is this line the header of the section app? */
static int is_section(const char *line, const char *app) {
    char buf[LINE_MAX_LEN];
    strcpy(buf, line);
    char *s = trim(buf);
    size_t len = strlen(s);
    if (len < 2 || s[0] != '[' || s[len - 1] != ']') return 0;
    s[len - 1] = '\0';
    return strcasecmp(trim(s + 1), app) == 0;
}

/* If the line is "key=value" for key, returns a pointer to the value inside buf. */
static char *key_value(const char *line, const char *key, char *buf) {
    strcpy(buf, line);
    char *eq = strchr(buf, '=');
    if (!eq) return NULL;
    *eq = '\0';
    if (strcasecmp(trim(buf), key) != 0) return NULL;
    return trim(eq + 1);
}

int GetPrivateProfileStringA(const char *app, const char *key, const char *def,
                             char *ret, int size, const char *file) {
    static char lines[LINES_MAX][LINE_MAX_LEN];
    char buf[LINE_MAX_LEN];
    const char *value = def ? def : "";
    int n = read_lines(file, lines), in_section = 0;
    for (int i = 0; i < n && app && key; i++) {
        char *t = trim(strcpy(buf, lines[i]));
        if (t[0] == '[') { in_section = is_section(lines[i], app); continue; }
        char *v;
        if (in_section && (v = key_value(lines[i], key, buf))) { value = v; break; }
    }
    if (size <= 0) return 0;
    int len = (int)strlen(value);
    if (len > size - 1) len = size - 1;
    memcpy(ret, value, len);
    ret[len] = '\0';
    return len;
}

int WritePrivateProfileStringA(const char *app, const char *key, const char *str, const char *file) {
    static char lines[LINES_MAX][LINE_MAX_LEN];
    char buf[LINE_MAX_LEN];
    int n = read_lines(file, lines), section = -1, found = -1, insert_at = -1, in = 0;
    for (int i = 0; i < n; i++) {
        char *t = trim(strcpy(buf, lines[i]));
        if (t[0] == '[') {
            in = section < 0 && is_section(lines[i], app);
            if (in) { section = i; insert_at = i + 1; }
            continue;
        }
        if (!in) continue;
        if (t[0] != '\0') insert_at = i + 1; /* a new key goes below the section's last line */
        if (found < 0 && key_value(lines[i], key, buf)) found = i;
    }
    FILE *f = fopen(file, "w");
    if (!f) return 0;
    for (int i = 0; i < n; i++) {
        if (i == found) { fprintf(f, "%s=%s\r\n", key, str); continue; }
        if (found < 0 && i == insert_at) fprintf(f, "%s=%s\r\n", key, str);
        fprintf(f, "%s\r\n", lines[i]);
    }
    if (section < 0) fprintf(f, "[%s]\r\n%s=%s\r\n", app, key, str);
    else if (found < 0 && insert_at == n) fprintf(f, "%s=%s\r\n", key, str);
    fclose(f);
    return 1;
}

/* Lists the COM<n> entries of the working folder as NUL-separated names ending in two NULs. */
int QueryDosDeviceA(const char *name, char *target, int max) {
    DIR *d = opendir(".");
    struct dirent *e;
    int pos = 0;
    (void)name;
    if (!d) return 0;
    while ((e = readdir(d))) {
        const char *p = e->d_name;
        if (strncmp(p, "COM", 3) != 0 || !p[3] || strspn(p + 3, "0123456789") != strlen(p + 3)) continue;
        int len = (int)strlen(p) + 1;
        if (pos + len + 1 > max) { closedir(d); return 0; }
        memcpy(target + pos, p, len);
        pos += len;
    }
    closedir(d);
    if (pos + 1 > max) return 0;
    target[pos++] = '\0';
    if (pos == 1 && max > 1) target[pos++] = '\0';
    return pos;
}
