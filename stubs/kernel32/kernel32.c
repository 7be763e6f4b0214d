/*
 * Stand-in for the four kernel32 functions the VB program declares, for running under Mono on
 * Linux: GetPrivateProfileStringW / WritePrivateProfileStringW (Datoteka.vb: the .msf settings
 * files and the .ugi upgrade list), Beep (Sound.vb) and Sleep (xb_CommFlag.vb).
 * Built by MiQen2.vbproj (gcc) as libkernel32.so beside MiQen2.exe; App.config maps the names
 * "kernel32" and "KERNEL32.DLL" to it.
 *
 * Strings: the Declares pass ByVal String, which VB marshals as VBByRefStr. Mono passes such a
 * string as a NUL-terminated UTF-8 buffer whatever the Declare's charset (Unicode here), and
 * copies the buffer back into the VB string after the call. So the "W" functions take UTF-8
 * here; the returned length is counted in UTF-16 characters, as the caller's Substring needs.
 * The return buffer is the caller's string converted (Space(1024) gives 1024 bytes + NUL), so at
 * most nSize - 1 bytes are written, as GetPrivateProfileString writes at most nSize - 1 chars.
 *
 * INI rules kept: "[section]" lines, "key=value" lines, section and key names compared without
 * regard to ASCII case and with surrounding blanks trimmed, values trimmed and stripped of one
 * pair of enclosing quotes, the default's trailing blanks dropped, a missing file, section or key
 * giving the default. Writing replaces a key's value, adds a missing key at the end of its
 * section, adds a missing section at the end of the file and creates a missing file; new lines
 * end in CR LF as on Windows. A null value deletes the key, a null key the whole section (under
 * Mono the call then ends in a NullReferenceException when the null string is copied back).
 * Backslashes in the file name are path separators.
 */
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <time.h>
#include <unistd.h>

typedef struct { char *s; size_t n; } Span; /* a line without its line ending */

static char *path_of(const char *file)
{
    char *p = strdup(file), *c;
    for (c = p; *c; c++) if (*c == '\\') *c = '/';
    return p;
}

/* Whole file in memory, NUL-terminated; NULL when it cannot be read. */
static char *read_all(const char *file, size_t *len)
{
    char *p = path_of(file), *buf = NULL;
    FILE *f = fopen(p, "rb");
    free(p);
    if (!f) return NULL;
    fseek(f, 0, SEEK_END);
    long n = ftell(f);
    fseek(f, 0, SEEK_SET);
    buf = malloc(n + 1);
    *len = fread(buf, 1, n, f);
    buf[*len] = 0;
    fclose(f);
    return buf;
}

/* Next line from *pos; the line's end (after CR LF / LF) goes to *next. */
static int next_line(const char *buf, size_t len, size_t pos, Span *line, size_t *next)
{
    if (pos >= len) return 0;
    size_t e = pos;
    while (e < len && buf[e] != '\n') e++;
    *next = e < len ? e + 1 : e;
    if (e > pos && buf[e - 1] == '\r') e--;
    line->s = (char *)buf + pos;
    line->n = e - pos;
    return 1;
}

static Span trim(Span t)
{
    while (t.n && isspace((unsigned char)t.s[0])) { t.s++; t.n--; }
    while (t.n && isspace((unsigned char)t.s[t.n - 1])) t.n--;
    return t;
}

static int same(Span a, const char *b)
{
    return strlen(b) == a.n && strncasecmp(a.s, b, a.n) == 0;
}

/* Section name of a "[name]" line, or 0 if the line is no section header. */
static int section_name(Span line, Span *name)
{
    line = trim(line);
    if (line.n < 2 || line.s[0] != '[') return 0;
    char *end = memchr(line.s, ']', line.n);
    if (!end) return 0;
    name->s = line.s + 1;
    name->n = end - name->s;
    *name = trim(*name);
    return 1;
}

/* Key and value of a "key=value" line, or 0 if the line has no '='. */
static int key_value(Span line, Span *key, Span *value)
{
    char *eq = memchr(line.s, '=', line.n);
    if (!eq) return 0;
    key->s = line.s; key->n = eq - line.s;
    value->s = eq + 1; value->n = line.s + line.n - value->s;
    *key = trim(*key);
    *value = trim(*value);
    return 1;
}

/*
 * Finds the section's header line and, in it, the key's line. Offsets are into buf:
 * sec_end = end of the section's last non-blank line (where a new key goes),
 * key_start/key_end = the key's line without its line ending, key_next = the line after it,
 * sec_start/block_end = the section from its header up to the next header.
 */
typedef struct {
    int found_sec, found_key;
    size_t sec_start, sec_end, block_end, key_start, key_end, key_next;
    Span value, key;
} Where;

static Where find(const char *buf, size_t len, const char *section, const char *key)
{
    Where w = {0};
    Span line, name, k, v;
    size_t pos = 0, next;
    int in = 0;
    while (next_line(buf, len, pos, &line, &next)) {
        if (section_name(line, &name)) {
            in = same(name, section);
            if (in && !w.found_sec) { w.found_sec = 1; w.sec_start = pos; w.sec_end = next; }
            else if (w.found_sec) break;
        } else if (in) {
            if (trim(line).n) w.sec_end = next;
            if (!w.found_key && key && key_value(line, &k, &v) && same(k, key)) {
                w.found_key = 1;
                w.key_start = pos;
                w.key_end = line.s + line.n - buf;
                w.key_next = next;
                w.value = v;
                w.key = k;
            }
        }
        pos = next;
    }
    w.block_end = pos;
    return w;
}

/* Number of UTF-16 characters in n bytes of UTF-8. */
static int utf16_length(const char *s, size_t n)
{
    int count = 0;
    for (size_t i = 0; i < n; i++) {
        unsigned char c = s[i];
        if ((c & 0xC0) != 0x80) count += c >= 0xF0 ? 2 : 1;
    }
    return count;
}

static int copy_out(const char *s, size_t n, char *out, int size)
{
    if (size <= 0) return 0;
    if (n > (size_t)size - 1) {
        n = size - 1;
        while (n && ((unsigned char)s[n] & 0xC0) == 0x80) n--; /* keep whole characters */
    }
    memcpy(out, s, n);
    out[n] = 0;
    return utf16_length(out, n);
}

int GetPrivateProfileStringW(const char *section, const char *key, const char *deflt,
                             char *returned, int size, const char *file)
{
    size_t len = 0;
    char *buf = (section && key && file) ? read_all(file, &len) : NULL;
    int count;
    if (buf) {
        Where w = find(buf, len, section, key);
        if (w.found_key) {
            Span v = w.value;
            if (v.n >= 2 && (v.s[0] == '"' || v.s[0] == '\'') && v.s[v.n - 1] == v.s[0]) {
                v.s++;
                v.n -= 2;
            }
            count = copy_out(v.s, v.n, returned, size);
            free(buf);
            return count;
        }
        free(buf);
    }
    Span d = { (char *)(deflt ? deflt : ""), deflt ? strlen(deflt) : 0 };
    while (d.n && d.s[d.n - 1] == ' ') d.n--;
    return copy_out(d.s, d.n, returned, size);
}

int WritePrivateProfileStringW(const char *section, const char *key, const char *value,
                               const char *file)
{
    size_t len = 0;
    if (!section || !file) return 0;
    char *buf = read_all(file, &len);
    if (!buf && (!key || !value)) return 1;
    if (!buf) { buf = calloc(1, 1); len = 0; }
    Where w = find(buf, len, section, key);
    size_t cut_from = 0, cut_to = 0;
    if (!key && w.found_sec) { cut_from = w.sec_start; cut_to = w.block_end; }
    if (key && !value && w.found_key) { cut_from = w.key_start; cut_to = w.key_next; }

    char *p = path_of(file);
    FILE *f = fopen(p, "wb");
    free(p);
    if (!f) { free(buf); return 0; }
    if (!key || !value) {
        fwrite(buf, 1, cut_from, f);
        fwrite(buf + cut_to, 1, len - cut_to, f);
    } else if (w.found_key) {
        fwrite(buf, 1, w.key_start, f);
        fwrite(w.key.s, 1, w.key.n, f);
        fprintf(f, "=%s", value);
        fwrite(buf + w.key_end, 1, len - w.key_end, f);
    } else if (w.found_sec) {
        fwrite(buf, 1, w.sec_end, f);
        if (w.sec_end && buf[w.sec_end - 1] != '\n') fputs("\r\n", f);
        fprintf(f, "%s=%s\r\n", key, value);
        fwrite(buf + w.sec_end, 1, len - w.sec_end, f);
    } else {
        fwrite(buf, 1, len, f);
        if (len && buf[len - 1] != '\n') fputs("\r\n", f);
        fprintf(f, "[%s]\r\n%s=%s\r\n", section, key, value);
    }
    free(buf);
    return fclose(f) == 0;
}

static void sleep_ms(int ms)
{
    struct timespec t = { ms / 1000, (long)(ms % 1000) * 1000000L };
    nanosleep(&t, NULL);
}

/* No speaker here: the terminal's bell if there is one, then the tone's duration passes. */
int Beep(int frequency, int duration)
{
    (void)frequency;
    if (isatty(2)) fputc('\a', stderr);
    sleep_ms(duration);
    return 1;
}

void Sleep(int milliseconds)
{
    sleep_ms(milliseconds);
}
