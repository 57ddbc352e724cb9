/* Stand-in for kernel32.dll's GetPrivateProfileStringA and WritePrivateProfileStringA, as
 * ModuleINIScript declares them: reads and writes INI files as Windows does. Section and key names
 * match without regard to case, values are trimmed, a missing key gives the default, and a write
 * replaces or adds its line and keeps all others.
 * Paths arrive as Windows writes them: backslashes as separators, and names whose case may differ
 * from the one on disk. Mono's own file calls take a backslash as part of a name, so a file made
 * by them under the same string (a download, say) is found too; when both exist the newer is it. */
#include <dirent.h>
#include <limits.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <sys/stat.h>

/* The path with backslashes as separators; a name not found as given is looked up without
 * regard to case, and kept as given when there is none. */
static void windows_path(const char *in, char *out)
{
    char work[PATH_MAX], *name, *rest;
    size_t len;

    snprintf(work, sizeof work, "%s", in);
    for (char *c = work; *c; c++)
        if (*c == '\\')
            *c = '/';
    strcpy(out, work[0] == '/' ? "/" : "");
    for (name = strtok_r(work, "/", &rest); name; name = strtok_r(NULL, "/", &rest)) {
        struct stat st;
        DIR *dir;
        struct dirent *entry;

        len = strlen(out);
        snprintf(out + len, PATH_MAX - len, "%s%s", len && out[len - 1] != '/' ? "/" : "", name);
        if (stat(out, &st) == 0 || strcmp(name, ".") == 0 || strcmp(name, "..") == 0)
            continue;
        out[len] = 0;
        dir = opendir(len ? out : ".");
        while (dir && (entry = readdir(dir)) && strcasecmp(entry->d_name, name) != 0)
            ;
        snprintf(out + len, PATH_MAX - len, "%s%s", len && out[len - 1] != '/' ? "/" : "",
                 dir && entry ? entry->d_name : name);
        if (dir)
            closedir(dir);
    }
}

static int folder_exists(const char *path)
{
    char folder[PATH_MAX], *slash;
    struct stat st;

    snprintf(folder, sizeof folder, "%s", path);
    slash = strrchr(folder, '/');
    if (!slash)
        return 1;
    *(slash == folder ? slash + 1 : slash) = 0;
    return stat(folder, &st) == 0 && S_ISDIR(st.st_mode);
}

static void resolve(const char *in, char *out)
{
    struct stat win, mono;
    int has_win, has_mono;

    windows_path(in, out);
    has_win = stat(out, &win) == 0;
    has_mono = stat(in, &mono) == 0;
    if (has_mono && (!has_win || mono.st_mtim.tv_sec > win.st_mtim.tv_sec ||
                     (mono.st_mtim.tv_sec == win.st_mtim.tv_sec && mono.st_mtim.tv_nsec > win.st_mtim.tv_nsec)))
        snprintf(out, PATH_MAX, "%s", in);
    else if (!has_win && !folder_exists(out) && folder_exists(in))
        snprintf(out, PATH_MAX, "%s", in);
}

/* The whole file, NUL-terminated; NULL when it cannot be read. */
static char *read_file(const char *path, size_t *size)
{
    FILE *f = fopen(path, "rb");
    char *text;
    long n;

    if (!f)
        return NULL;
    fseek(f, 0, SEEK_END);
    n = ftell(f);
    rewind(f);
    text = malloc(n + 1);
    *size = fread(text, 1, n, f);
    text[*size] = 0;
    fclose(f);
    return text;
}

/* Trims blanks from both ends of [*start, *end). */
static void trim(const char **start, const char **end)
{
    while (*start < *end && strchr(" \t\r", **start))
        (*start)++;
    while (*end > *start && strchr(" \t\r", (*end)[-1]))
        (*end)--;
}

static int same_name(const char *start, const char *end, const char *name)
{
    size_t len = strlen(name);

    while (len && strchr(" \t", name[len - 1]))
        len--;
    while (*name && strchr(" \t", *name))
        name++, len--;
    return (size_t)(end - start) == len && strncasecmp(start, name, len) == 0;
}

/* Is the line [start, end) a section header? Its trimmed name goes to name/name_end. */
static int section_line(const char *start, const char *end, const char **name, const char **name_end)
{
    const char *close;

    trim(&start, &end);
    if (start == end || *start != '[' || !(close = memchr(start, ']', end - start)))
        return 0;
    *name = start + 1;
    *name_end = close;
    trim(name, name_end);
    return 1;
}

/* Is the line [start, end) a key line? Its trimmed key goes to key/key_end, the rest after '='
 * to value. */
static int key_line(const char *start, const char *end, const char **key, const char **key_end, const char **value)
{
    const char *equals = memchr(start, '=', end - start);

    trim(&start, &end);
    if (!equals || *start == ';' || *start == '[')
        return 0;
    *key = start;
    *key_end = equals;
    *value = equals + 1;
    trim(key, key_end);
    return 1;
}

int GetPrivateProfileStringA(const char *lpAppName, const char *lpKeyName, const char *lpDefault,
                             char *lpReturnedString, int nSize, const char *lpFileName)
{
    char path[PATH_MAX], *text = NULL;
    const char *found = NULL, *found_end = NULL;
    size_t size, count = 0, chars = 0;

    if (!lpReturnedString || nSize <= 0)
        return 0;
    if (lpAppName && lpKeyName && lpFileName) {
        resolve(lpFileName, path);
        text = read_file(path, &size);
    }
    if (text) {
        int in_section = 0;
        for (const char *line = text, *end; *line && !found; line = *end ? end + 1 : end) {
            const char *name, *name_end, *value;
            end = strchr(line, '\n');
            if (!end)
                end = line + strlen(line);
            if (section_line(line, end, &name, &name_end))
                in_section = same_name(name, name_end, lpAppName);
            else if (in_section && key_line(line, end, &name, &name_end, &value) && same_name(name, name_end, lpKeyName)) {
                found = value;
                found_end = end;
                trim(&found, &found_end);
                /* Enclosing quotes are dropped, as Windows does. */
                if (found_end - found >= 2 && (*found == '"' || *found == '\'') && found_end[-1] == *found)
                    found++, found_end--;
            }
        }
    }
    if (!found) {
        found = lpDefault ? lpDefault : "";
        found_end = found + strlen(found);
        while (found_end > found && found_end[-1] == ' ')
            found_end--;
    }
    /* At most nSize-1 bytes, cut at a whole character; the count is of characters, as the
     * caller takes them from the string (Mono passes UTF-8 where Windows passes one byte each). */
    while (found + count < found_end && count < (size_t)nSize - 1) {
        size_t step = 1;
        while (found + count + step < found_end && (found[count + step] & 0xC0) == 0x80)
            step++;
        if (count + step > (size_t)nSize - 1)
            break;
        count += step;
        chars++;
    }
    memcpy(lpReturnedString, found, count);
    lpReturnedString[count] = 0;
    free(text);
    return (int)chars;
}

/* A NULL key removes the section, a NULL string the key; otherwise the key's line is replaced,
 * or added after the last line of its section, or with a new section at the end of the file.
 * The file keeps its line ends (CRLF for a new one). */
int WritePrivateProfileStringA(const char *lpAppName, const char *lpKeyName, const char *lpString, const char *lpFileName)
{
    char path[PATH_MAX], *text, **lines, *entry = NULL;
    const char *eol, *name, *name_end, *value;
    size_t size = 0, n = 0, section = 0, section_end = 0, at, from, to;
    int found = 0, ok = 0;
    FILE *f;

    if (!lpAppName || !lpFileName)
        return 0;
    resolve(lpFileName, path);
    text = read_file(path, &size);
    if (!text)
        text = calloc(1, 1);
    eol = (size == 0 || strstr(text, "\r\n")) ? "\r\n" : "\n";
    lines = malloc((size + 1) * sizeof *lines);
    for (char *line = text, *end, *next; *line; line = next) {
        end = strchr(line, '\n');
        if (!end)
            end = line + strlen(line);
        next = *end ? end + 1 : end;
        *end = 0;
        if (end > line && end[-1] == '\r')
            end[-1] = 0;
        lines[n++] = line;
    }
    for (at = 0; at < n; at++) {
        if (!section_line(lines[at], lines[at] + strlen(lines[at]), &name, &name_end))
            continue;
        if (found)
            break;
        if (same_name(name, name_end, lpAppName))
            found = 1, section = at;
    }
    section_end = at;
    from = to = n; /* lines [from, to) are dropped, and entry put in their place */
    if (lpKeyName && lpString) {
        entry = malloc(strlen(lpKeyName) + strlen(lpString) + 2);
        sprintf(entry, "%s=%s", lpKeyName, lpString);
    }
    if (found && !lpKeyName) {
        from = section, to = section_end;
    } else if (found) {
        for (at = section + 1; at < section_end; at++)
            if (key_line(lines[at], lines[at] + strlen(lines[at]), &name, &name_end, &value) &&
                same_name(name, name_end, lpKeyName))
                break;
        if (at < section_end) {
            from = at, to = at + 1;
        } else {
            for (from = section_end; from > section + 1 && strspn(lines[from - 1], " \t") == strlen(lines[from - 1]); from--)
                ;
            to = from;
        }
    }
    /* Nothing to remove and nothing to write leaves the file as it is. */
    f = (entry || from < to) ? fopen(path, "wb") : NULL;
    ok = !entry && from == to;
    for (at = 0; f && at < n; at++) {
        if (at == from && entry)
            fprintf(f, "%s%s", entry, eol);
        if (at < from || at >= to)
            fprintf(f, "%s%s", lines[at], eol);
    }
    if (f && !found && entry)
        fprintf(f, "[%s]%s", lpAppName, eol);
    if (f && from == n && entry)
        fprintf(f, "%s%s", entry, eol);
    if (f)
        ok = fclose(f) == 0;
    free(entry);
    free(lines);
    free(text);
    return ok;
}
