/*
 * Stand-in for the Windows DLL entry points EvviVik calls through Declare/DllImport, for Mono on
 * Linux (mapped with <dllmap> in EvviVik.exe.config):
 *   kernel32     GetPrivateProfileString(A), WritePrivateProfileString(A): read and write an
 *                ini file as Windows does (sections and keys case-insensitive, default, buffer
 *                size, length returned, section/key lists when the name is NULL).
 *   winspool.drv OpenPrinterA/W, StartDocPrinterA/W, StartPagePrinter, WritePrinter,
 *                EndPagePrinter, EndDocPrinter, ClosePrinter: a raw label printer. Each document's
 *                bytes go to the file "<printer>_<document>_<n>.prn" in the folder named by the
 *                environment variable EVVIVIK_PRINTER_DIR (n = first free number from 1). With
 *                the variable unset or the folder missing no printer is installed and
 *                OpenPrinter fails with ERROR_INVALID_PRINTER_NAME.
 * "A" entry points and the kernel32 plain names (what Mono calls for a Declare Auto on Linux, where
 * Auto means single-byte) take single-byte strings (UTF-8 under Mono), "W" ones UTF-16. Paths given in
 * Windows form have their backslashes turned into slashes.
 */
#include <errno.h>
#include <fcntl.h>
#include <pthread.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <sys/stat.h>
#include <unistd.h>

#define EXPORT __attribute__((visibility("default")))

#define ERROR_INVALID_HANDLE 6
#define ERROR_INVALID_PARAMETER 87
#define ERROR_INVALID_LEVEL 124
#define ERROR_INVALID_PRINTER_NAME 1801
#define ERROR_SPL_NO_STARTDOC 3003

/* ---------- UTF-16 -> UTF-8 ---------- */

static char *utf16_to_utf8(const uint16_t *s)
{
    size_t n = 0, i, o = 0;
    char *r;
    if (!s) return NULL;
    while (s[n]) n++;
    r = malloc(n * 3 + 1);
    for (i = 0; i < n; i++) {
        uint32_t c = s[i];
        if (c >= 0xD800 && c < 0xDC00 && i + 1 < n && s[i + 1] >= 0xDC00 && s[i + 1] < 0xE000) {
            c = 0x10000 + ((c - 0xD800) << 10) + (s[i + 1] - 0xDC00);
            i++;
        }
        if (c < 0x80) r[o++] = (char)c;
        else if (c < 0x800) { r[o++] = 0xC0 | (c >> 6); r[o++] = 0x80 | (c & 0x3F); }
        else if (c < 0x10000) { r[o++] = 0xE0 | (c >> 12); r[o++] = 0x80 | ((c >> 6) & 0x3F); r[o++] = 0x80 | (c & 0x3F); }
        else { r[o++] = 0xF0 | (c >> 18); r[o++] = 0x80 | ((c >> 12) & 0x3F); r[o++] = 0x80 | ((c >> 6) & 0x3F); r[o++] = 0x80 | (c & 0x3F); }
    }
    r[o] = 0;
    return r;
}

static char *unix_path(const char *p)
{
    char *r = strdup(p), *c;
    for (c = r; *c; c++)
        if (*c == '\\') *c = '/';
    return r;
}

/* ---------- ini files ---------- */

typedef struct { char **lines; size_t count; } ini_t;

static void ini_free(ini_t *f)
{
    size_t i;
    for (i = 0; i < f->count; i++) free(f->lines[i]);
    free(f->lines);
    f->lines = NULL;
    f->count = 0;
}

/* Reads the file into lines without their line ends. Returns 0 when the file can't be read. */
static int ini_load(const char *path, ini_t *f)
{
    FILE *fp = fopen(path, "rb");
    char *buf = NULL, *p, *start;
    long size;
    f->lines = NULL;
    f->count = 0;
    if (!fp) return 0;
    fseek(fp, 0, SEEK_END);
    size = ftell(fp);
    fseek(fp, 0, SEEK_SET);
    buf = malloc(size + 1);
    if (fread(buf, 1, size, fp) != (size_t)size) size = 0;
    fclose(fp);
    buf[size] = 0;
    start = buf;
    if (size >= 3 && memcmp(buf, "\xEF\xBB\xBF", 3) == 0) start += 3;
    p = start;
    while (*start) {
        size_t n;
        while (*p && *p != '\n') p++;
        n = p - start;
        if (n > 0 && start[n - 1] == '\r') n--;
        f->lines = realloc(f->lines, (f->count + 1) * sizeof(char *));
        f->lines[f->count] = strndup(start, n);
        f->count++;
        if (*p) p++;
        start = p;
    }
    free(buf);
    return 1;
}

static int ini_save(const char *path, ini_t *f)
{
    FILE *fp = fopen(path, "wb");
    size_t i;
    if (!fp) return 0;
    for (i = 0; i < f->count; i++) fprintf(fp, "%s\r\n", f->lines[i]);
    return fclose(fp) == 0;
}

static void ini_insert(ini_t *f, size_t at, const char *line)
{
    f->lines = realloc(f->lines, (f->count + 1) * sizeof(char *));
    memmove(f->lines + at + 1, f->lines + at, (f->count - at) * sizeof(char *));
    f->lines[at] = strdup(line);
    f->count++;
}

static void ini_remove(ini_t *f, size_t at, size_t n)
{
    size_t i;
    for (i = at; i < at + n; i++) free(f->lines[i]);
    memmove(f->lines + at, f->lines + at + n, (f->count - at - n) * sizeof(char *));
    f->count -= n;
}

/* Trimmed [begin, end) of s. */
static void trim(const char *s, const char **b, const char **e)
{
    const char *end = s + strlen(s);
    while (*s == ' ' || *s == '\t') s++;
    while (end > s && (end[-1] == ' ' || end[-1] == '\t')) end--;
    *b = s;
    *e = end;
}

static int same(const char *b, const char *e, const char *name)
{
    size_t n = strlen(name);
    return (size_t)(e - b) == n && strncasecmp(b, name, n) == 0;
}

/* If the line is a section header, sets its name span and returns 1. */
static int section_name(const char *line, const char **b, const char **e)
{
    const char *s, *end, *close;
    trim(line, &s, &end);
    if (s == end || *s != '[') return 0;
    close = memchr(s, ']', end - s);
    if (!close) close = end;
    s++;
    while (s < close && (*s == ' ' || *s == '\t')) s++;
    while (close > s && (close[-1] == ' ' || close[-1] == '\t')) close--;
    *b = s;
    *e = close;
    return 1;
}

/* If the line is "key=value", sets the spans of key and value (both trimmed). */
static int key_value(const char *line, const char **kb, const char **ke, const char **vb, const char **ve)
{
    const char *eq = strchr(line, '='), *s, *end;
    if (!eq) return 0;
    trim(line, &s, &end);
    if (s == end || *s == '[') return 0;
    *kb = s;
    *ke = eq;
    while (*ke > *kb && ((*ke)[-1] == ' ' || (*ke)[-1] == '\t')) (*ke)--;
    s = eq + 1;
    while (*s == ' ' || *s == '\t') s++;
    *vb = s;
    *ve = end > s ? end : s;
    return 1;
}

/* Index of the header line of the section, or -1. */
static long find_section(ini_t *f, const char *app)
{
    size_t i;
    const char *b, *e;
    for (i = 0; i < f->count; i++)
        if (section_name(f->lines[i], &b, &e) && same(b, e, app)) return (long)i;
    return -1;
}

/* First line after the section's header that begins the next section (or count). */
static size_t section_end(ini_t *f, long header)
{
    size_t i;
    const char *b, *e;
    for (i = header + 1; i < f->count; i++)
        if (section_name(f->lines[i], &b, &e)) break;
    return i;
}

/* Copies a list of strings (each NUL-terminated, list ended by an extra NUL) as Windows does:
 * when it doesn't fit, the list is cut, ends with two NULs and nSize - 2 is returned. */
typedef struct { char *buf; size_t len; } list_t;

static void list_add(list_t *l, const char *b, const char *e)
{
    size_t n = e - b;
    l->buf = realloc(l->buf, l->len + n + 1);
    memcpy(l->buf + l->len, b, n);
    l->buf[l->len + n] = 0;
    l->len += n + 1;
}

static uint32_t copy_list(list_t *l, char *out, uint32_t size)
{
    if (size == 0) return 0;
    if (size == 1) { out[0] = 0; return 0; }
    if (l->len + 1 <= size) {
        if (l->len) memcpy(out, l->buf, l->len);
        out[l->len] = 0;
        if (l->len == 0 && size > 1) out[1] = 0;
        return (uint32_t)l->len;
    }
    memcpy(out, l->buf, size - 2);
    out[size - 2] = 0;
    out[size - 1] = 0;
    return size - 2;
}

static uint32_t copy_value(const char *b, const char *e, char *out, uint32_t size)
{
    size_t n = e - b;
    if (size == 0) return 0;
    if (n > size - 1) n = size - 1;
    memcpy(out, b, n);
    out[n] = 0;
    return (uint32_t)n;
}

static uint32_t profile_get(const char *app, const char *key, const char *def, char *out, uint32_t size, const char *file)
{
    ini_t f;
    char *path;
    long sec;
    size_t i, end;
    const char *kb, *ke, *vb, *ve, *db, *de;

    if (!out) return 0;
    path = unix_path(file ? file : "win.ini");
    ini_load(path, &f);
    free(path);

    if (!app) {
        list_t l = { NULL, 0 };
        uint32_t r;
        for (i = 0; i < f.count; i++)
            if (section_name(f.lines[i], &kb, &ke)) list_add(&l, kb, ke);
        r = copy_list(&l, out, size);
        free(l.buf);
        ini_free(&f);
        return r;
    }
    sec = find_section(&f, app);
    if (!key) {
        list_t l = { NULL, 0 };
        uint32_t r;
        if (sec >= 0) {
            end = section_end(&f, sec);
            for (i = sec + 1; i < end; i++)
                if (key_value(f.lines[i], &kb, &ke, &vb, &ve)) list_add(&l, kb, ke);
        }
        r = copy_list(&l, out, size);
        free(l.buf);
        ini_free(&f);
        return r;
    }
    if (sec >= 0) {
        end = section_end(&f, sec);
        for (i = sec + 1; i < end; i++) {
            if (key_value(f.lines[i], &kb, &ke, &vb, &ve) && same(kb, ke, key)) {
                uint32_t r;
                /* A value in matching quotes comes back without them. */
                if (ve - vb >= 2 && (*vb == '"' || *vb == '\'') && ve[-1] == *vb) { vb++; ve--; }
                r = copy_value(vb, ve, out, size);
                ini_free(&f);
                return r;
            }
        }
    }
    ini_free(&f);
    /* The default loses its trailing blanks. */
    db = def ? def : "";
    de = db + strlen(db);
    while (de > db && (de[-1] == ' ' || de[-1] == '\t')) de--;
    return copy_value(db, de, out, size);
}

static int profile_write(const char *app, const char *key, const char *value, const char *file)
{
    ini_t f;
    char *path, *line;
    long sec;
    size_t i, end, last;
    int ok;
    const char *kb, *ke, *vb, *ve;

    if (!app || !file) { errno = ERROR_INVALID_PARAMETER; return 0; }
    path = unix_path(file);
    ini_load(path, &f);
    sec = find_section(&f, app);

    if (!key) {
        /* No key: the whole section goes. */
        if (sec >= 0) ini_remove(&f, sec, section_end(&f, sec) - sec);
    } else {
        long found = -1;
        if (sec >= 0) {
            end = section_end(&f, sec);
            for (i = sec + 1; i < end; i++)
                if (key_value(f.lines[i], &kb, &ke, &vb, &ve) && same(kb, ke, key)) { found = (long)i; break; }
        }
        if (!value) {
            /* No value: the key goes. */
            if (found >= 0) ini_remove(&f, found, 1);
        } else {
            line = malloc(strlen(key) + strlen(value) + 2);
            sprintf(line, "%s=%s", key, value);
            if (found >= 0) {
                free(f.lines[found]);
                f.lines[found] = line;
                line = NULL;
            } else if (sec >= 0) {
                /* After the section's last non-blank line. */
                end = section_end(&f, sec);
                last = sec + 1;
                for (i = sec + 1; i < end; i++)
                    if (strspn(f.lines[i], " \t") != strlen(f.lines[i])) last = i + 1;
                ini_insert(&f, last, line);
            } else {
                char *header = malloc(strlen(app) + 3);
                sprintf(header, "[%s]", app);
                ini_insert(&f, f.count, header);
                ini_insert(&f, f.count, line);
                free(header);
            }
            free(line);
        }
    }
    ok = ini_save(path, &f);
    if (!ok) errno = ERROR_INVALID_PARAMETER;
    free(path);
    ini_free(&f);
    return ok;
}

EXPORT uint32_t GetPrivateProfileStringA(const char *app, const char *key, const char *def, char *out, uint32_t size, const char *file)
{
    return profile_get(app, key, def, out, size, file);
}

EXPORT uint32_t GetPrivateProfileString(const char *app, const char *key, const char *def, char *out, uint32_t size, const char *file)
{
    return profile_get(app, key, def, out, size, file);
}

EXPORT int32_t WritePrivateProfileStringA(const char *app, const char *key, const char *value, const char *file)
{
    return profile_write(app, key, value, file);
}

EXPORT int32_t WritePrivateProfileString(const char *app, const char *key, const char *value, const char *file)
{
    return profile_write(app, key, value, file);
}

/* ---------- winspool ---------- */

#define MAX_PRINTERS 64

typedef struct {
    int used;
    char *name;
    int fd;      /* open document, or -1 */
    int page;
    uint32_t job;
} printer_t;

static printer_t printers[MAX_PRINTERS];
static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;

/* Handles are small numbers: the Declare set carries them in an Integer, the DllImport set in an
 * IntPtr, so only the low 32 bits are read. */
static printer_t *get_printer(intptr_t h)
{
    uint32_t i = (uint32_t)(uintptr_t)h;
    if (i < 1 || i > MAX_PRINTERS || !printers[i - 1].used) return NULL;
    return &printers[i - 1];
}

static uint32_t open_printer(const char *name)
{
    const char *dir = getenv("EVVIVIK_PRINTER_DIR");
    struct stat st;
    uint32_t i;
    if (!name || !*name || !dir || stat(dir, &st) != 0 || !S_ISDIR(st.st_mode)) {
        errno = ERROR_INVALID_PRINTER_NAME;
        return 0;
    }
    pthread_mutex_lock(&lock);
    for (i = 0; i < MAX_PRINTERS; i++) {
        if (!printers[i].used) {
            printers[i].used = 1;
            printers[i].name = strdup(name);
            printers[i].fd = -1;
            printers[i].page = 0;
            pthread_mutex_unlock(&lock);
            return i + 1;
        }
    }
    pthread_mutex_unlock(&lock);
    errno = ERROR_INVALID_HANDLE;
    return 0;
}

EXPORT int32_t OpenPrinterA(const char *name, int32_t *phPrinter, void *pDefault)
{
    uint32_t h = open_printer(name);
    (void)pDefault;
    if (phPrinter) *phPrinter = (int32_t)h;
    return h != 0;
}

EXPORT int32_t OpenPrinterW(const uint16_t *name, intptr_t *phPrinter, int64_t pDefault)
{
    char *n = utf16_to_utf8(name);
    uint32_t h = open_printer(n);
    (void)pDefault;
    free(n);
    if (phPrinter) *phPrinter = (intptr_t)h;
    return h != 0;
}

static void safe_name(char *s)
{
    for (; *s; s++)
        if (*s == '/' || *s == '\\' || *s == ':' || (unsigned char)*s < 32) *s = '_';
}

static int32_t start_doc(intptr_t h, uint32_t level, const char *docname)
{
    printer_t *p;
    const char *dir = getenv("EVVIVIK_PRINTER_DIR");
    char *printer, *doc, *path;
    uint32_t n;
    int fd = -1;

    pthread_mutex_lock(&lock);
    p = get_printer(h);
    if (!p || p->fd >= 0) { pthread_mutex_unlock(&lock); errno = ERROR_INVALID_HANDLE; return 0; }
    if (level != 1) { pthread_mutex_unlock(&lock); errno = ERROR_INVALID_LEVEL; return 0; }
    if (!dir) { pthread_mutex_unlock(&lock); errno = ERROR_INVALID_PRINTER_NAME; return 0; }
    printer = strdup(p->name);
    doc = strdup(docname && *docname ? docname : "Untitled");
    safe_name(printer);
    safe_name(doc);
    path = malloc(strlen(dir) + strlen(printer) + strlen(doc) + 32);
    for (n = 1; n < 1000000; n++) {
        sprintf(path, "%s/%s_%s_%u.prn", dir, printer, doc, n);
        fd = open(path, O_WRONLY | O_CREAT | O_EXCL, 0644);
        if (fd >= 0 || errno != EEXIST) break;
    }
    free(path);
    free(printer);
    free(doc);
    if (fd < 0) { pthread_mutex_unlock(&lock); errno = ERROR_INVALID_HANDLE; return 0; }
    p->fd = fd;
    p->page = 0;
    p->job = n;
    pthread_mutex_unlock(&lock);
    return (int32_t)n;
}

/* DOC_INFO_1A / DOC_INFO_1W: pDocName, pOutputFile, pDatatype. */
typedef struct { const char *pDocName, *pOutputFile, *pDatatype; } DOC_INFO_1A;
typedef struct { const uint16_t *pDocName, *pOutputFile, *pDatatype; } DOC_INFO_1W;

EXPORT int32_t StartDocPrinterA(int32_t hPrinter, uint32_t Level, DOC_INFO_1A *pDocInfo)
{
    return start_doc(hPrinter, Level, pDocInfo ? pDocInfo->pDocName : NULL);
}

EXPORT int32_t StartDocPrinterW(intptr_t hPrinter, uint32_t Level, DOC_INFO_1W *pDocInfo)
{
    char *doc = pDocInfo ? utf16_to_utf8(pDocInfo->pDocName) : NULL;
    int32_t r = start_doc(hPrinter, Level, doc);
    free(doc);
    return r;
}

EXPORT int32_t StartPagePrinter(intptr_t hPrinter)
{
    printer_t *p;
    pthread_mutex_lock(&lock);
    p = get_printer(hPrinter);
    if (!p || p->fd < 0) { pthread_mutex_unlock(&lock); errno = p ? ERROR_SPL_NO_STARTDOC : ERROR_INVALID_HANDLE; return 0; }
    p->page = 1;
    pthread_mutex_unlock(&lock);
    return 1;
}

EXPORT int32_t EndPagePrinter(intptr_t hPrinter)
{
    printer_t *p;
    pthread_mutex_lock(&lock);
    p = get_printer(hPrinter);
    if (!p || p->fd < 0) { pthread_mutex_unlock(&lock); errno = p ? ERROR_SPL_NO_STARTDOC : ERROR_INVALID_HANDLE; return 0; }
    p->page = 0;
    pthread_mutex_unlock(&lock);
    return 1;
}

EXPORT int32_t WritePrinter(intptr_t hPrinter, const void *pBuf, uint32_t cbBuf, uint32_t *pcWritten)
{
    printer_t *p;
    size_t done = 0;
    pthread_mutex_lock(&lock);
    p = get_printer(hPrinter);
    if (pcWritten) *pcWritten = 0;
    if (!p || p->fd < 0) { pthread_mutex_unlock(&lock); errno = p ? ERROR_SPL_NO_STARTDOC : ERROR_INVALID_HANDLE; return 0; }
    while (done < cbBuf) {
        ssize_t w = write(p->fd, (const char *)pBuf + done, cbBuf - done);
        if (w <= 0) break;
        done += (size_t)w;
    }
    pthread_mutex_unlock(&lock);
    if (pcWritten) *pcWritten = (uint32_t)done;
    return done == cbBuf;
}

EXPORT int32_t EndDocPrinter(intptr_t hPrinter)
{
    printer_t *p;
    pthread_mutex_lock(&lock);
    p = get_printer(hPrinter);
    if (!p || p->fd < 0) { pthread_mutex_unlock(&lock); errno = p ? ERROR_SPL_NO_STARTDOC : ERROR_INVALID_HANDLE; return 0; }
    close(p->fd);
    p->fd = -1;
    p->page = 0;
    pthread_mutex_unlock(&lock);
    return 1;
}

EXPORT int32_t ClosePrinter(intptr_t hPrinter)
{
    printer_t *p;
    pthread_mutex_lock(&lock);
    p = get_printer(hPrinter);
    if (!p) { pthread_mutex_unlock(&lock); errno = ERROR_INVALID_HANDLE; return 0; }
    if (p->fd >= 0) close(p->fd);
    free(p->name);
    memset(p, 0, sizeof(*p));
    pthread_mutex_unlock(&lock);
    return 1;
}
