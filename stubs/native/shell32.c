/*
 * Stand-in for the Windows shell32.dll calls the libraries make: SHFileOperationW (copy, move,
 * delete, rename on this machine's files, for the null-separated lists the callers build),
 * SHGetFileInfoW (type names as Windows gives them for unregistered types, a plain icon index)
 * and ShellExecuteExA (a plain stand-in: there is no Properties sheet here).
 * Built by gcc into libshell32.so beside the assemblies that call it.
 */
#define _GNU_SOURCE
#include <dirent.h>
#include <errno.h>
#include <limits.h>
#include <locale.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>
#include <time.h>
#include <unistd.h>
#include <wctype.h>

#define FO_MOVE 1
#define FO_COPY 2
#define FO_DELETE 3
#define FO_RENAME 4
#define FOF_MULTIDESTFILES 0x1
#define FOF_RENAMEONCOLLISION 0x8
#define FOF_ALLOWUNDO 0x40
#define ERROR_FILE_NOT_FOUND 2
#define ERROR_ACCESS_DENIED 5
#define DE_DESTSUBTREE 0x76
#define DE_INVALIDFILES 0x7C
#define FILE_ATTRIBUTE_DIRECTORY 0x10
#define SHGFI_TYPENAME 0x400
#define SHGFI_USEFILEATTRIBUTES 0x10

typedef struct {
    void *hwnd;
    uint32_t wFunc;
    const uint16_t *pFrom;
    const uint16_t *pTo;
    uint16_t fFlags;
    int32_t fAnyOperationsAborted;
    void *hNameMappings;
    const uint16_t *lpszProgressTitle;
} SHFILEOPSTRUCTW;

typedef struct {
    void *hIcon;
    int32_t iIcon;
    uint32_t dwAttributes;
    uint16_t szDisplayName[260];
    uint16_t szTypeName[80];
} SHFILEINFOW;

typedef struct {
    int32_t cbSize, fMask, hwnd;
    const char *lpVerb, *lpFile, *lpParameters, *lpDirectory;
    int32_t nShow, hInstApp, lpIDList;
    const char *lpClass;
    int32_t hkeyClass, dwHotKey, hIcon, hProcess;
} SHELLEXECUTEINFOA;

/* One UTF-16 string, up to its null, as UTF-8; *next points past the null. */
static char *utf8_of(const uint16_t *text, const uint16_t **next)
{
    size_t length = 0, at = 0;
    char *out;
    while (text[length])
        length++;
    out = malloc(length * 3 + 1);
    for (size_t i = 0; i < length; i++) {
        uint32_t c = text[i];
        if (c >= 0xD800 && c < 0xDC00 && i + 1 < length && text[i + 1] >= 0xDC00 && text[i + 1] < 0xE000)
            c = 0x10000 + ((c - 0xD800) << 10) + (text[++i] - 0xDC00);
        if (c < 0x80) {
            out[at++] = (char)c;
        } else if (c < 0x800) {
            out[at++] = (char)(0xC0 | c >> 6);
            out[at++] = (char)(0x80 | (c & 0x3F));
        } else if (c < 0x10000) {
            out[at++] = (char)(0xE0 | c >> 12);
            out[at++] = (char)(0x80 | ((c >> 6) & 0x3F));
            out[at++] = (char)(0x80 | (c & 0x3F));
        } else {
            out[at++] = (char)(0xF0 | c >> 18);
            out[at++] = (char)(0x80 | ((c >> 12) & 0x3F));
            out[at++] = (char)(0x80 | ((c >> 6) & 0x3F));
            out[at++] = (char)(0x80 | (c & 0x3F));
        }
    }
    out[at] = '\0';
    if (next)
        *next = text + length + 1;
    return out;
}

/* A null-separated list ended by an empty entry; returns the count. */
static int split_list(const uint16_t *list, char ***items)
{
    int count = 0;
    *items = NULL;
    while (list && *list) {
        *items = realloc(*items, sizeof(char *) * (count + 1));
        (*items)[count++] = utf8_of(list, &list);
    }
    return count;
}

static void free_list(char **items, int count)
{
    for (int i = 0; i < count; i++)
        free(items[i]);
    free(items);
}

static int exists(const char *path)
{
    struct stat st;
    return lstat(path, &st) == 0;
}

static int is_dir(const char *path)
{
    struct stat st;
    return stat(path, &st) == 0 && S_ISDIR(st.st_mode);
}

static const char *base_name(const char *path)
{
    const char *slash = strrchr(path, '/');
    return slash ? slash + 1 : path;
}

/* Creates a folder and its missing parents. */
static int make_dirs(const char *path)
{
    char buf[PATH_MAX];
    snprintf(buf, sizeof buf, "%s", path);
    for (char *p = buf + 1; *p; p++) {
        if (*p == '/') {
            *p = '\0';
            if (!exists(buf) && mkdir(buf, 0777) != 0)
                return -1;
            *p = '/';
        }
    }
    return exists(buf) || mkdir(buf, 0777) == 0 ? 0 : -1;
}

static void parent_of(const char *path, char *out, size_t size)
{
    snprintf(out, size, "%s", path);
    char *slash = strrchr(out, '/');
    if (slash && slash != out)
        *slash = '\0';
}

/* A free name beside path: "name<mark>.ext", then "name<mark> (2).ext" and so on. */
static void free_name(const char *path, const char *mark, char *out, size_t size)
{
    char stem[PATH_MAX];
    const char *dot = strrchr(base_name(path), '.');
    const char *ext = (dot && dot != base_name(path) && !is_dir(path)) ? dot : "";
    snprintf(stem, sizeof stem, "%.*s", (int)(strlen(path) - strlen(ext)), path);
    snprintf(out, size, "%s%s%s", stem, mark, ext);
    for (int n = 2; exists(out); n++)
        snprintf(out, size, "%s%s (%d)%s", stem, mark, n, ext);
}

static int copy_file(const char *from, const char *to)
{
    char buf[65536];
    size_t n;
    struct stat st;
    FILE *in = fopen(from, "rb"), *out;
    if (!in)
        return -1;
    out = fopen(to, "wb");
    if (!out) {
        fclose(in);
        return -1;
    }
    while ((n = fread(buf, 1, sizeof buf, in)) > 0)
        fwrite(buf, 1, n, out);
    fclose(in);
    if (fclose(out) != 0)
        return -1;
    if (stat(from, &st) == 0)
        chmod(to, st.st_mode & 07777);
    return 0;
}

static int copy_tree(const char *from, const char *to)
{
    DIR *dir;
    struct dirent *entry;
    int result = 0;
    if (!is_dir(from))
        return copy_file(from, to);
    if (!is_dir(to) && mkdir(to, 0777) != 0)
        return -1;
    dir = opendir(from);
    if (!dir)
        return -1;
    while (result == 0 && (entry = readdir(dir)) != NULL) {
        char a[PATH_MAX], b[PATH_MAX];
        if (strcmp(entry->d_name, ".") == 0 || strcmp(entry->d_name, "..") == 0)
            continue;
        snprintf(a, sizeof a, "%s/%s", from, entry->d_name);
        snprintf(b, sizeof b, "%s/%s", to, entry->d_name);
        result = copy_tree(a, b);
    }
    closedir(dir);
    return result;
}

static int remove_tree(const char *path)
{
    DIR *dir;
    struct dirent *entry;
    struct stat st;
    if (lstat(path, &st) != 0)
        return -1;
    if (!S_ISDIR(st.st_mode))
        return unlink(path);
    dir = opendir(path);
    if (!dir)
        return -1;
    while ((entry = readdir(dir)) != NULL) {
        char child[PATH_MAX];
        if (strcmp(entry->d_name, ".") == 0 || strcmp(entry->d_name, "..") == 0)
            continue;
        snprintf(child, sizeof child, "%s/%s", path, entry->d_name);
        remove_tree(child);
    }
    closedir(dir);
    return rmdir(path);
}

static int move_tree(const char *from, const char *to)
{
    if (rename(from, to) == 0)
        return 0;
    if (errno != EXDEV || copy_tree(from, to) != 0)
        return -1;
    return remove_tree(from);
}

/* The recycle bin: the freedesktop trash under the home, with the item's .trashinfo. */
static int to_trash(const char *path)
{
    char files[PATH_MAX], info[PATH_MAX], target[PATH_MAX], record[PATH_MAX], full[PATH_MAX], when[32];
    const char *home = getenv("HOME");
    time_t now = time(NULL);
    FILE *file;
    if (!home || !realpath(path, full))
        return -1;
    snprintf(files, sizeof files, "%s/.local/share/Trash/files", home);
    snprintf(info, sizeof info, "%s/.local/share/Trash/info", home);
    if (make_dirs(files) != 0 || make_dirs(info) != 0)
        return -1;
    snprintf(record, sizeof record, "%s/%s", files, base_name(full));
    free_name(record, "", target, sizeof target);
    if (move_tree(full, target) != 0)
        return -1;
    snprintf(record, sizeof record, "%s/%s.trashinfo", info, base_name(target));
    strftime(when, sizeof when, "%Y-%m-%dT%H:%M:%S", localtime(&now));
    file = fopen(record, "w");
    if (file) {
        fprintf(file, "[Trash Info]\nPath=%s\nDeletionDate=%s\n", full, when);
        fclose(file);
    }
    return 0;
}

/* Whether path, or the nearest folder above it that exists, is folder or lies under it. */
static int inside(const char *path, const char *folder)
{
    char at[PATH_MAX], real[PATH_MAX], top[PATH_MAX];
    size_t n;
    if (!is_dir(folder) || !realpath(folder, top))
        return 0;
    snprintf(at, sizeof at, "%s", path);
    while (!realpath(at, real)) {
        char *slash = strrchr(at, '/');
        if (!slash || slash == at)
            return 0;
        *slash = '\0';
    }
    n = strlen(top);
    return strncmp(real, top, n) == 0 && (real[n] == '\0' || real[n] == '/');
}

static int copy_or_move(int move, const char *from, const char *to, int rename_on_collision)
{
    char target[PATH_MAX], a[PATH_MAX], b[PATH_MAX];
    snprintf(target, sizeof target, "%s", to);
    if (exists(target)) {
        /* An item copied onto itself gets a new name, as in Windows; moved onto itself, it stays. */
        if (realpath(from, a) && realpath(target, b) && strcmp(a, b) == 0) {
            if (move)
                return 0;
            free_name(to, " - Copy", target, sizeof target);
        } else if (rename_on_collision) {
            free_name(to, move ? "" : " - Copy", target, sizeof target);
        } else if (!is_dir(target) || !is_dir(from)) {
            remove_tree(target);
        }
    }
    return move ? move_tree(from, target) : copy_tree(from, target);
}

int32_t SHFileOperationW(SHFILEOPSTRUCTW *op)
{
    char **from, **to;
    int from_count = split_list(op->pFrom, &from);
    int to_count = split_list(op->pTo, &to);
    int multiple = (op->fFlags & FOF_MULTIDESTFILES) != 0;
    int collision = (op->fFlags & FOF_RENAMEONCOLLISION) != 0;
    int32_t result = 0;
    op->fAnyOperationsAborted = 0;
    if (from_count == 0)
        result = DE_INVALIDFILES;
    for (int i = 0; i < from_count && result == 0; i++) {
        char target[PATH_MAX], parent[PATH_MAX];
        if (!exists(from[i])) {
            result = ERROR_FILE_NOT_FOUND;
            break;
        }
        switch (op->wFunc) {
        case FO_DELETE:
            if ((op->fFlags & FOF_ALLOWUNDO) ? to_trash(from[i]) != 0 : remove_tree(from[i]) != 0)
                result = ERROR_ACCESS_DENIED;
            break;
        case FO_COPY:
        case FO_MOVE:
            if (to_count == 0 || (multiple && i >= to_count)) {
                result = DE_INVALIDFILES;
                break;
            }
            /* One destination is a folder (made when missing); with FOF_MULTIDESTFILES each
               source has its own destination path. */
            if (multiple) {
                snprintf(target, sizeof target, "%s", to[i]);
                parent_of(target, parent, sizeof parent);
            } else {
                snprintf(target, sizeof target, "%s/%s", to[0], base_name(from[i]));
                snprintf(parent, sizeof parent, "%s", to[0]);
            }
            /* As in Windows, a folder is not copied or moved into itself or a folder under it. */
            if (inside(parent, from[i])) {
                result = DE_DESTSUBTREE;
                break;
            }
            if (make_dirs(parent) != 0 || copy_or_move(op->wFunc == FO_MOVE, from[i], target, collision) != 0)
                result = ERROR_ACCESS_DENIED;
            break;
        case FO_RENAME:
            if (to_count == 0) {
                result = DE_INVALIDFILES;
                break;
            }
            if (exists(to[0]) && !collision) {
                result = ERROR_ACCESS_DENIED;
                break;
            }
            free_name(to[0], "", target, sizeof target);
            if (rename(from[i], target) != 0)
                result = ERROR_ACCESS_DENIED;
            break;
        default:
            result = DE_INVALIDFILES;
        }
    }
    free_list(from, from_count);
    free_list(to, to_count);
    return result;
}

/* UTF-8 text as UTF-16, by character (one above U+FFFF takes two units). */
static void put_utf16(uint16_t *out, size_t size, const char *text)
{
    size_t at = 0;
    const unsigned char *p = (const unsigned char *)text;
    while (*p && at + 2 < size) {
        int extra = *p >= 0xF0 ? 3 : *p >= 0xE0 ? 2 : *p >= 0xC0 ? 1 : 0;
        uint32_t c = extra ? *p & (0x3F >> extra) : *p;
        for (p++; extra-- > 0 && (*p & 0xC0) == 0x80; p++)
            c = c << 6 | (*p & 0x3F);
        if (c >= 0x10000) {
            out[at++] = (uint16_t)(0xD800 + ((c - 0x10000) >> 10));
            c = 0xDC00 + ((c - 0x10000) & 0x3FF);
        }
        out[at++] = (uint16_t)c;
    }
    out[at] = 0;
}

/* Windows's text for a type no program registered: "TXT File", "File", "File folder". */
intptr_t SHGetFileInfoW(const uint16_t *pszPath, uint32_t dwFileAttributes, SHFILEINFOW *psfi, uint32_t cbFileInfo, uint32_t uFlags)
{
    char *path = utf8_of(pszPath, NULL), type[80];
    const char *dot = strrchr(base_name(path), '.');
    static locale_t unicode;
    int folder, extension = 0;
    (void)cbFileInfo;
    if (uFlags & SHGFI_USEFILEATTRIBUTES) {
        folder = (dwFileAttributes & FILE_ATTRIBUTE_DIRECTORY) != 0;
    } else if (exists(path)) {
        folder = is_dir(path);
    } else {
        free(path);
        return 0;
    }
    if (folder) {
        snprintf(type, sizeof type, "File folder");
    } else if (dot && dot[1]) {
        snprintf(type, sizeof type, "%s File", dot + 1);
        extension = 1;
    } else {
        snprintf(type, sizeof type, "File");
    }
    memset(psfi, 0, sizeof *psfi);
    psfi->iIcon = folder ? 3 : 0;
    put_utf16(psfi->szDisplayName, 260, base_name(path));
    if (uFlags & SHGFI_TYPENAME) {
        put_utf16(psfi->szTypeName, 80, type);
        /* The extension is upper-cased by character, in Unicode's case mapping. */
        if (!unicode)
            unicode = newlocale(LC_CTYPE_MASK, "C.UTF-8", (locale_t)0);
        for (int i = 0; extension && psfi->szTypeName[i] && psfi->szTypeName[i] != ' '; i++)
            psfi->szTypeName[i] = (uint16_t)(unicode ? towupper_l(psfi->szTypeName[i], unicode) : towupper(psfi->szTypeName[i]));
    }
    free(path);
    return 1;
}

/* There is no Properties sheet: succeeds for an existing file, as if the sheet had opened. */
int32_t ShellExecuteExA(SHELLEXECUTEINFOA *info)
{
    if (!info->lpFile || !exists(info->lpFile)) {
        info->hInstApp = ERROR_FILE_NOT_FOUND;
        return 0;
    }
    info->hInstApp = 42;
    return 1;
}
