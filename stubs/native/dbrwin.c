/*
 * dbrwin.c - stand-in for the Windows KERNEL32/user32 functions that the program
 * declares with Visual Basic `Declare` statements, for running under Mono on Linux:
 *
 *   KERNEL32.DLL  GetPrivateProfileString, WritePrivateProfileString
 *                 (005_dbrCommon/src/DbrIni.vb, 012_Option/src/OptionForm.vb)
 *   user32        SendMessage, PrintWindow
 *                 (005_dbrCommon/src/ProgressWindow.vb, ListViewItemComparer.vb)
 *
 * Mono reaches this library through <dllmap> files beside the assemblies
 * (stubs/native/dllmap.config, dllmap-plugin.config).
 *
 * The ini functions do the real work on a Windows-style ini file ("[section]"
 * headers, "key=value" lines, section and key names matched case-insensitively).
 * Strings are UTF-8 as Mono marshals them; bytes are kept as they are.  The file
 * name may carry Windows '\' separators: each is turned into '/' before use.
 *
 * Build: gcc -shared -fPIC -O2 -o libdbrwin.so dbrwin.c
 */
#define _GNU_SOURCE
#include <ctype.h>
#include <fcntl.h>
#include <limits.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>
#include <unistd.h>

#define EXPORT __attribute__((visibility("default")))

/* ---- helpers ---------------------------------------------------------- */

/* Copy of a Windows file name with every '\' turned into '/'. */
static char *unix_path(const char *file)
{
    char *p = strdup(file), *q;
    if (p)
        for (q = p; *q; q++)
            if (*q == '\\') *q = '/';
    return p;
}

/* Whole file into a NUL-terminated buffer; NULL if it cannot be read. */
static char *read_file(const char *path, size_t *len)
{
    FILE *f = fopen(path, "rb");
    char *buf = NULL;
    size_t cap = 0, n = 0, r;
    if (!f) return NULL;
    for (;;) {
        if (cap - n < 4097) {
            char *nb = realloc(buf, cap = cap ? cap * 2 : 8192);
            if (!nb) { free(buf); fclose(f); return NULL; }
            buf = nb;
        }
        r = fread(buf + n, 1, cap - n - 1, f);
        n += r;
        if (r == 0) break;
    }
    fclose(f);
    buf[n] = '\0';
    *len = n;
    return buf;
}

/* A line of the file: [start, end) without the line break; next = start of next line. */
typedef struct { const char *start, *end, *next; } line_t;

static int next_line(const char *p, const char *eof, line_t *l)
{
    const char *e;
    if (p >= eof) return 0;
    e = memchr(p, '\n', (size_t)(eof - p));
    l->start = p;
    l->next = e ? e + 1 : eof;
    if (!e) e = eof;
    if (e > p && e[-1] == '\r') e--;
    l->end = e;
    return 1;
}

static void trim(const char **s, const char **e)
{
    while (*s < *e && (**s == ' ' || **s == '\t')) (*s)++;
    while (*e > *s && ((*e)[-1] == ' ' || (*e)[-1] == '\t')) (*e)--;
}

/* Case-insensitive (ASCII, as Windows for these names) compare of [s,e) with z. */
static int name_eq(const char *s, const char *e, const char *z)
{
    size_t n = strlen(z);
    const char *zs = z, *ze = z + n;
    trim(&zs, &ze);
    return (size_t)(e - s) == (size_t)(ze - zs) && strncasecmp(s, zs, (size_t)(e - s)) == 0;
}

/* If the line is "[name]", set [*s,*e) to the trimmed name and return 1. */
static int section_name(const line_t *l, const char **s, const char **e)
{
    const char *a = l->start, *b = l->end, *c;
    trim(&a, &b);
    if (a >= b || *a != '[') return 0;
    c = memchr(a, ']', (size_t)(b - a));
    if (!c) return 0;
    *s = a + 1; *e = c;
    trim(s, e);
    return 1;
}

/* If the line is "key=value", set key and value ranges (trimmed) and return 1. */
static int key_value(const line_t *l, const char **ks, const char **ke,
                     const char **vs, const char **ve)
{
    const char *eq = memchr(l->start, '=', (size_t)(l->end - l->start));
    if (!eq) return 0;
    *ks = l->start; *ke = eq; trim(ks, ke);
    *vs = eq + 1; *ve = l->end; trim(vs, ve);
    return 1;
}

/* Length of at most max bytes of s that does not cut a UTF-8 sequence. */
static size_t utf8_fit(const char *s, size_t len, size_t max)
{
    size_t n, lead;
    if (len <= max) return len;
    n = max;
    lead = n;
    while (lead > 0 && ((unsigned char)s[lead] & 0xC0) == 0x80) lead--;
    return lead < n ? lead : n;
}

/* Skip a UTF-8 byte order mark. */
static const char *skip_bom(const char *p, const char *eof)
{
    if (eof - p >= 3 && (unsigned char)p[0] == 0xEF && (unsigned char)p[1] == 0xBB &&
        (unsigned char)p[2] == 0xBF)
        return p + 3;
    return p;
}

/* ---- GetPrivateProfileString ----------------------------------------- */

/* Appends the name [s,e) NUL-terminated to a double-NUL list; returns 0 when full. */
static int list_add(char *buf, unsigned size, unsigned *pos, const char *s, const char *e)
{
    size_t n = (size_t)(e - s);
    if (*pos + n + 2 > size) {            /* truncated: as Windows, return size - 2 */
        size_t room = size - 2 > *pos ? size - 2 - *pos : 0;
        room = utf8_fit(s, n, room);
        memcpy(buf + *pos, s, room);
        memset(buf + *pos + room, 0, size - *pos - room);
        *pos = size - 2;
        return 0;
    }
    memcpy(buf + *pos, s, n);
    *pos += (unsigned)n;
    buf[(*pos)++] = '\0';
    buf[*pos] = '\0';
    return 1;
}

EXPORT unsigned GetPrivateProfileString(const char *section, const char *key,
                                        const char *def, char *buf, unsigned size,
                                        const char *file)
{
    char *path, *text = NULL;
    const char *p, *eof, *s, *e, *vs = NULL, *ve = NULL;
    size_t len = 0, n;
    unsigned pos = 0;
    int in_sec = 0, found = 0;
    line_t l;

    if (!buf || size == 0) return 0;
    buf[0] = '\0';
    if (size > 1) buf[1] = '\0';
    if (file && (path = unix_path(file))) {
        text = read_file(path, &len);
        free(path);
    }

    if (!section || !key) {               /* list of section names / key names */
        if (!text || size < 2) { free(text); return 0; }
        p = skip_bom(text, text + len); eof = text + len;
        for (; next_line(p, eof, &l); p = l.next) {
            if (section_name(&l, &s, &e)) {
                if (!section) { if (!list_add(buf, size, &pos, s, e)) break; }
                else in_sec = name_eq(s, e, section);
            } else if (section && in_sec && key_value(&l, &s, &e, &vs, &ve)) {
                if (!list_add(buf, size, &pos, s, e)) break;
            }
        }
        free(text);
        return pos;
    }

    if (text && section && key) {
        p = skip_bom(text, text + len); eof = text + len;
        for (; !found && next_line(p, eof, &l); p = l.next) {
            if (section_name(&l, &s, &e)) in_sec = name_eq(s, e, section);
            else if (in_sec && key_value(&l, &s, &e, &vs, &ve) && name_eq(s, e, key))
                found = 1;
        }
    }
    if (found) {                          /* a value in matching quotes loses them */
        if (ve - vs >= 2 && (*vs == '"' || *vs == '\'') && ve[-1] == *vs) { vs++; ve--; }
    } else {                              /* default, trailing blanks removed */
        vs = def ? def : "";
        ve = vs + strlen(vs);
        while (ve > vs && (ve[-1] == ' ' || ve[-1] == '\t')) ve--;
    }
    n = utf8_fit(vs, (size_t)(ve - vs), size - 1);
    memcpy(buf, vs, n);
    buf[n] = '\0';
    free(text);
    return (unsigned)n;
}

/* ---- WritePrivateProfileString --------------------------------------- */

/* Writes the new contents to a temporary file beside path and renames it over path. */
static int replace_file(const char *path, const char *parts[], const size_t lens[], int count)
{
    char real[PATH_MAX], *tmp;
    const char *target = path;
    struct stat st;
    mode_t mask;
    int fd, i, ok = 1;
    FILE *f;

    if (realpath(path, real)) target = real;         /* keep a symlink a symlink */
    if (asprintf(&tmp, "%s.XXXXXX", target) < 0) return 0;
    fd = mkstemp(tmp);
    if (fd < 0) { free(tmp); return 0; }
    if (stat(target, &st) == 0) fchmod(fd, st.st_mode & 07777);
    else { mask = umask(0); umask(mask); fchmod(fd, 0666 & ~mask); }
    f = fdopen(fd, "wb");
    if (!f) { close(fd); unlink(tmp); free(tmp); return 0; }
    for (i = 0; i < count; i++)
        if (lens[i] && fwrite(parts[i], 1, lens[i], f) != lens[i]) ok = 0;
    if (fflush(f) != 0 || fsync(fileno(f)) != 0) ok = 0;
    if (fclose(f) != 0) ok = 0;
    if (ok && rename(tmp, target) != 0) ok = 0;
    if (!ok) unlink(tmp);
    free(tmp);
    return ok;
}

EXPORT int WritePrivateProfileString(const char *section, const char *key,
                                     const char *value, const char *file)
{
    char *path, *text, *ins = NULL;
    const char *p, *eof, *body, *s, *e, *vs, *ve, *nl;
    const char *sec_start = NULL, *sec_end = NULL, *key_line = NULL, *key_next = NULL;
    const char *after_last = NULL;       /* where a new key goes: after the last non-blank line */
    const char *parts[3];
    size_t lens[3], len = 0;
    int in_sec = 0, ok, changed = 1;
    line_t l;

    if (!section) return !key && !value;  /* (NULL, NULL, NULL) flushes a cache: none here */
    if (!file || !(path = unix_path(file))) return 0;
    text = read_file(path, &len);
    if (!text) { text = strdup(""); len = 0; }
    if (!text) { free(path); return 0; }
    eof = text + len;
    body = skip_bom(text, eof);
    nl = memmem(text, len, "\r\n", 2) || len == 0 ? "\r\n" : "\n";  /* keep the file's breaks */

    for (p = body; next_line(p, eof, &l); p = l.next) {
        if (section_name(&l, &s, &e)) {
            if (in_sec) { sec_end = l.start; break; }
            if (name_eq(s, e, section)) { in_sec = 1; sec_start = l.start; after_last = l.next; }
        } else if (in_sec) {
            if (l.end > l.start && strspn(l.start, " \t") < (size_t)(l.end - l.start))
                after_last = l.next;
            if (key && !key_line && key_value(&l, &s, &e, &vs, &ve) && name_eq(s, e, key)) {
                key_line = l.start; key_next = l.next;
            }
        }
    }
    if (in_sec && !sec_end) sec_end = eof;

    parts[0] = text; parts[2] = eof; lens[1] = 0; parts[1] = "";
    if (!key) {                           /* delete the section */
        if (!sec_start) changed = 0;
        else { lens[0] = (size_t)(sec_start - text); parts[2] = sec_end; }
    } else if (!value) {                  /* delete the key */
        if (!key_line) changed = 0;
        else { lens[0] = (size_t)(key_line - text); parts[2] = key_next; }
    } else if (key_line) {                /* replace the value, keep the key's spelling */
        l.start = key_line; l.end = key_next;
        while (l.end > l.start && (l.end[-1] == '\n' || l.end[-1] == '\r')) l.end--;
        key_value(&l, &s, &e, &vs, &ve);
        if (asprintf(&ins, "%.*s=%s%s", (int)(e - s), s, value, nl) < 0) ins = NULL;
        lens[0] = (size_t)(key_line - text); parts[2] = key_next;
    } else if (sec_start) {               /* add the key at the end of its section */
        const char *brk = (after_last > text && after_last[-1] != '\n') ? nl : "";
        if (asprintf(&ins, "%s%s=%s%s", brk, key, value, nl) < 0) ins = NULL;
        lens[0] = (size_t)(after_last - text); parts[2] = after_last;
    } else {                              /* add the section at the end of the file */
        const char *brk = (len && eof[-1] != '\n') ? nl : "";
        if (asprintf(&ins, "%s[%s]%s%s=%s%s", brk, section, nl, key, value, nl) < 0) ins = NULL;
        lens[0] = len; parts[2] = eof;
    }
    if (key && value && !ins) { free(text); free(path); return 0; }
    if (ins) { parts[1] = ins; lens[1] = strlen(ins); }
    lens[2] = (size_t)(eof - parts[2]);

    ok = changed ? replace_file(path, parts, lens, 3) : 1;
    free(ins);
    free(text);
    free(path);
    return ok;
}

/* ---- user32 ----------------------------------------------------------- */

/*
 * Mono's window handles have no Win32 window system behind them, so these are plain
 * stand-ins that do nothing and report failure: SendMessage returns 0 (it serves both
 * SendMessage declarations, ProgressWindow.vb and the Alias "SendMessage" ones of
 * ListViewItemComparer.vb, which leave the HDITEM untouched), PrintWindow returns 0 (False).
 */
EXPORT intptr_t SendMessage(void *hwnd, uintptr_t msg, uintptr_t wparam, intptr_t lparam)
{
    (void)hwnd; (void)msg; (void)wparam; (void)lparam;
    return 0;
}

EXPORT int PrintWindow(void *hwnd, void *hdc, unsigned flags)
{
    (void)hwnd; (void)hdc; (void)flags;
    return 0;
}
