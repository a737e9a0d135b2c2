/*
 * kernel32.c -> libdcopyk32.so
 *
 * A stand-in for the Windows kernel32 / mpr functions that DCopy9 calls, so that its file jobs
 * (listing, difference, copy, mirror) run under Mono on Linux. DCopy9.exe.config maps
 * "kernel32.dll", "kernel32" and "mpr.dll" to this library with <dllmap>, because Mono's own
 * /etc/mono/config sends kernel32.dll to nothing. Only the functions the jobs reach exist here:
 *
 *   FindFirstFileW, FindNextFileW, FindClose, CreateFileW, SetFileTime, CloseHandle,
 *   GetFileAttributesW, SetFileAttributesW, DeleteFileW, RemoveDirectoryW, CreateDirectoryW,
 *   WNetAddConnection3W, WNetCancelConnection2W
 *
 * The calls that fail harmlessly in the program (icons, window drag, privileges, INI) are left
 * out on purpose; the callers catch the EntryPointNotFoundException.
 *
 * Conventions:
 * - Strings arrive as UTF-16 (the declarations carry MarshalAs LPWStr) and are converted to UTF-8.
 * - Paths as the program builds them ("\\?\", "//?/", "\\?\UNC\", "\\.\", backslashes) become
 *   POSIX paths ("\\srv\share" is "/srv/share", as in Mono); a drive "X:" is not found.
 *   Names stay byte-exact (case-sensitive, no normalisation), as in Mono's own file IO.
 * - Find data is written as the FindDataW class is marshalled: 44 header bytes, the name as
 *   UTF-16 at offset 44; nothing is written past 592 bytes (WIN32_FIND_DATAW).
 * - FILETIME is 100 ns ticks since 1601-01-01 UTC. Attribute bits follow Mono's view.
 * - Failures return what Win32 returns and leave the Win32 error code in errno, which Mono reads
 *   for Marshal.GetLastWin32Error (SetLastError). errno is 0 after a success.
 * - Thread-safe: handles live in a table behind a mutex; no static buffers.
 *
 * Build: gcc -shared -fPIC -O2 -o libdcopyk32.so kernel32.c   (DCopy9.vbproj does this)
 */
#define _GNU_SOURCE
#include <dirent.h>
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

typedef uint16_t WCHAR;
typedef int32_t BOOL;

#define INVALID_HANDLE ((void *)(intptr_t)-1)
#define FILE_FLAG_BACKUP_SEMANTICS 0x02000000
#define OPEN_EXISTING 3

/* Win32 error codes used here */
#define ERROR_FILE_NOT_FOUND 2
#define ERROR_PATH_NOT_FOUND 3
#define ERROR_TOO_MANY_OPEN_FILES 4
#define ERROR_ACCESS_DENIED 5
#define ERROR_INVALID_HANDLE 6
#define ERROR_NOT_ENOUGH_MEMORY 8
#define ERROR_NO_MORE_FILES 18
#define ERROR_GEN_FAILURE 31
#define ERROR_SHARING_VIOLATION 32
#define ERROR_BAD_NET_NAME 67
#define ERROR_INVALID_PARAMETER 87
#define ERROR_DISK_FULL 112
#define ERROR_INVALID_NAME 123
#define ERROR_DIR_NOT_EMPTY 145
#define ERROR_ALREADY_EXISTS 183
#define ERROR_FILENAME_EXCED_RANGE 206
#define ERROR_DIRECTORY 267

/* Attribute bits */
#define FA_READONLY 0x01
#define FA_HIDDEN 0x02
#define FA_DIRECTORY 0x10
#define FA_NORMAL 0x80
#define FA_REPARSE_POINT 0x400

static void *fail_h(int code) { errno = code; return INVALID_HANDLE; }
static BOOL fail_b(int code) { errno = code; return 0; }
static BOOL ok_b(void) { errno = 0; return 1; }

/* ---------------------------------------------------------------- UTF-16 / UTF-8 */

/* UTF-16 -> new UTF-8 string; NULL for an unpaired surrogate or no memory. */
static char *w2u(const WCHAR *w)
{
    size_t n = 0;
    while (w[n]) n++;
    char *s = malloc(n * 3 + 1), *p = s;
    if (!s) return NULL;
    for (size_t i = 0; i < n; i++) {
        uint32_t c = w[i];
        if (c >= 0xD800 && c <= 0xDBFF && w[i + 1] >= 0xDC00 && w[i + 1] <= 0xDFFF) {
            c = 0x10000 + ((c - 0xD800) << 10) + (w[i + 1] - 0xDC00);
            i++;
        } else if (c >= 0xD800 && c <= 0xDFFF) {
            free(s);
            return NULL;
        }
        if (c < 0x80) {
            *p++ = (char)c;
        } else if (c < 0x800) {
            *p++ = (char)(0xC0 | (c >> 6));
            *p++ = (char)(0x80 | (c & 0x3F));
        } else if (c < 0x10000) {
            *p++ = (char)(0xE0 | (c >> 12));
            *p++ = (char)(0x80 | ((c >> 6) & 0x3F));
            *p++ = (char)(0x80 | (c & 0x3F));
        } else {
            *p++ = (char)(0xF0 | (c >> 18));
            *p++ = (char)(0x80 | ((c >> 12) & 0x3F));
            *p++ = (char)(0x80 | ((c >> 6) & 0x3F));
            *p++ = (char)(0x80 | (c & 0x3F));
        }
    }
    *p = 0;
    return s;
}

/* Next code point of a UTF-8 string (advancing *pp), or -1 when the bytes are not valid UTF-8. */
static int32_t cp_next(const unsigned char **pp)
{
    const unsigned char *p = *pp;
    uint32_t c;
    int len;
    if (p[0] < 0x80) { c = p[0]; len = 1; }
    else if ((p[0] & 0xE0) == 0xC0) { c = p[0] & 0x1F; len = 2; }
    else if ((p[0] & 0xF0) == 0xE0) { c = p[0] & 0x0F; len = 3; }
    else if ((p[0] & 0xF8) == 0xF0) { c = p[0] & 0x07; len = 4; }
    else return -1;
    for (int k = 1; k < len; k++) {
        if ((p[k] & 0xC0) != 0x80) return -1;
        c = (c << 6) | (p[k] & 0x3F);
    }
    if ((len == 2 && c < 0x80) || (len == 3 && c < 0x800) || (len == 4 && c < 0x10000)
        || c > 0x10FFFF || (c >= 0xD800 && c <= 0xDFFF))
        return -1;
    *pp = p + len;
    return (int32_t)c;
}

/* UTF-8 -> UTF-16 into out[max + 1]; the unit count, or -1 if invalid or longer than max. */
static int u2w(const char *s, WCHAR *out, int max)
{
    const unsigned char *p = (const unsigned char *)s;
    int n = 0;
    while (*p) {
        int32_t c = cp_next(&p);
        if (c < 0) return -1;
        if (c >= 0x10000) {
            if (n + 2 > max) return -1;
            c -= 0x10000;
            out[n++] = (WCHAR)(0xD800 + (c >> 10));
            out[n++] = (WCHAR)(0xDC00 + (c & 0x3FF));
        } else {
            if (n + 1 > max) return -1;
            out[n++] = (WCHAR)c;
        }
    }
    out[n] = 0;
    return n;
}

/* ---------------------------------------------------------------- paths */

/* Win32 path as the program builds it -> new POSIX path; NULL with the Win32 code in *err. */
static char *map_path(const WCHAR *w, int *err)
{
    if (!w) { *err = ERROR_PATH_NOT_FOUND; return NULL; }
    char *s = w2u(w);
    if (!s) { *err = ERROR_INVALID_NAME; return NULL; }
    for (char *q = s; *q; q++)
        if (*q == '\\') *q = '/';
    const char *p = s;
    if (!strncmp(p, "//?/", 4) || !strncmp(p, "//./", 4)) {
        p += 4;
        if (!strncasecmp(p, "UNC/", 4)) p += 3; /* "UNC/srv/share" -> "/srv/share" (= "//srv/share") */
    }
    if (((p[0] >= 'A' && p[0] <= 'Z') || (p[0] >= 'a' && p[0] <= 'z')) && p[1] == ':') {
        free(s); /* a drive "X:" does not exist here (and must not become a relative "X:" folder) */
        *err = ERROR_PATH_NOT_FOUND;
        return NULL;
    }
    char *r = malloc(strlen(p) + 1), *o = r;
    if (!r) { free(s); *err = ERROR_NOT_ENOUGH_MEMORY; return NULL; }
    for (const char *q = p; *q; q++)
        if (!(*q == '/' && o > r && o[-1] == '/')) *o++ = *q; /* collapse "//" */
    if (o > r + 1 && o[-1] == '/') o--; /* drop a trailing '/', except for "/" itself */
    *o = 0;
    free(s);
    if (!*r) { free(r); *err = ERROR_PATH_NOT_FOUND; return NULL; }
    return r;
}

/* Last component of a mapped path ("" for "/"). */
static const char *base_name(const char *p)
{
    const char *s = strrchr(p, '/');
    return s ? s + 1 : p;
}

/* ENOENT means 2 when the parent folder exists, else 3, as Win32 tells them apart. */
static int missing_code(const char *p)
{
    const char *s = strrchr(p, '/');
    if (!s) return ERROR_FILE_NOT_FOUND;
    char *dir = s == p ? strdup("/") : strndup(p, (size_t)(s - p));
    struct stat st;
    int code = (dir && stat(dir, &st) == 0 && S_ISDIR(st.st_mode)) ? ERROR_FILE_NOT_FOUND
                                                                      : ERROR_PATH_NOT_FOUND;
    free(dir);
    return code;
}

static int win_err(int e, const char *p)
{
    switch (e) {
    case ENOENT: return missing_code(p);
    case ENOTDIR: return ERROR_PATH_NOT_FOUND;
    case EACCES: case EPERM: case EROFS: return ERROR_ACCESS_DENIED;
    case EEXIST: return ERROR_ALREADY_EXISTS;
    case ENOTEMPTY: return ERROR_DIR_NOT_EMPTY;
    case ENAMETOOLONG: return ERROR_FILENAME_EXCED_RANGE;
    case EBUSY: case ETXTBSY: return ERROR_SHARING_VIOLATION;
    case EMFILE: case ENFILE: return ERROR_TOO_MANY_OPEN_FILES;
    case ENOMEM: return ERROR_NOT_ENOUGH_MEMORY;
    case ENOSPC: return ERROR_DISK_FULL;
    case EINVAL: return ERROR_INVALID_PARAMETER;
    default: return ERROR_GEN_FAILURE;
    }
}

/* lstat, then follow a symbolic link (*link = 1). A broken link keeps the lstat data, which is
   neither a file nor a folder, so it is not reported. */
static int stat_at(int dirfd, const char *name, struct stat *st, int *link)
{
    *link = 0;
    if (fstatat(dirfd, name, st, AT_SYMLINK_NOFOLLOW) != 0) return -1;
    if (S_ISLNK(st->st_mode)) {
        struct stat t;
        *link = 1;
        if (fstatat(dirfd, name, &t, 0) == 0) *st = t;
    }
    return 0;
}

/* Only regular files and folders are reported; FIFOs, sockets, devices and broken links are not
   (copying a FIFO would block). */
static int is_reported(const struct stat *st)
{
    return S_ISREG(st->st_mode) || S_ISDIR(st->st_mode);
}

/* Attributes as Mono reports them. name decides Hidden (a leading '.'); NULL for "..". */
static int32_t attrs_of(const char *name, const struct stat *st, int link)
{
    int32_t a = 0;
    if (S_ISDIR(st->st_mode)) a = FA_DIRECTORY;
    else if (!(st->st_mode & S_IWUSR)) a = FA_READONLY;
    if (name && name[0] == '.' && strcmp(name, ".") && strcmp(name, "..")) a |= FA_HIDDEN;
    if (link) a |= FA_REPARSE_POINT;
    return a ? a : FA_NORMAL;
}

/* ---------------------------------------------------------------- FILETIME / find data */

static uint64_t ft_of(const struct timespec *t)
{
    int64_t s = (int64_t)t->tv_sec + 11644473600LL;
    if (s < 0) return 0;
    return (uint64_t)s * 10000000ULL + (uint64_t)t->tv_nsec / 100;
}

/* A NULL pointer or a zero FILETIME leaves that time unchanged. */
static struct timespec ts_of(const void *ftp)
{
    struct timespec t = {0, UTIME_OMIT};
    uint64_t ft;
    if (!ftp) return t;
    memcpy(&ft, ftp, 8);
    if (ft == 0 || ft == UINT64_MAX) return t;
    t.tv_sec = (time_t)((int64_t)(ft / 10000000ULL) - 11644473600LL);
    t.tv_nsec = (long)(ft % 10000000ULL) * 100;
    return t;
}

static void put32(unsigned char *b, int off, uint32_t v) { memcpy(b + off, &v, 4); }

static void put_ft(unsigned char *b, int off, uint64_t ft)
{
    put32(b, off, (uint32_t)ft);
    put32(b, off + 4, (uint32_t)(ft >> 32));
}

/* WIN32_FIND_DATAW: attributes, creation, access, write, size high, size low, 2 reserved, then
   cFileName[260] at 44 and cAlternateFileName[14] at 564 (zeroed). */
static void fill_find(unsigned char *b, const WCHAR *name, int32_t attrs, const struct stat *st)
{
    const struct timespec *c = &st->st_ctim;
    if (st->st_mtim.tv_sec < c->tv_sec
        || (st->st_mtim.tv_sec == c->tv_sec && st->st_mtim.tv_nsec < c->tv_nsec))
        c = &st->st_mtim; /* creation = min(ctime, mtime), as Mono reports it */
    uint64_t size = S_ISDIR(st->st_mode) ? 0 : (uint64_t)st->st_size;
    memset(b, 0, 592);
    put32(b, 0, (uint32_t)attrs);
    put_ft(b, 4, ft_of(c));
    put_ft(b, 12, ft_of(&st->st_atim));
    put_ft(b, 20, ft_of(&st->st_mtim));
    put32(b, 28, (uint32_t)(size >> 32));
    put32(b, 32, (uint32_t)size);
    size_t n = 0;
    while (name[n]) n++;
    memcpy(b + 44, name, n * 2);
}

/* ---------------------------------------------------------------- handles */

enum { H_FIND = 1, H_FILE = 2 };

typedef struct {
    int kind;
    int fd;        /* H_FILE */
    int path_only; /* H_FILE: fd was opened O_PATH (no read permission) */
    DIR *dir;      /* H_FIND: NULL for a single-entry (non-wildcard) search */
    char *dirpath; /* H_FIND */
    char *pat;     /* H_FIND */
    int state;     /* H_FIND: 0 = "." next, 1 = ".." next, 2 = directory entries */
} HOBJ;

#define HBASE 0x10000
static pthread_mutex_t tab_lock = PTHREAD_MUTEX_INITIALIZER;
static HOBJ **tab;
static size_t tab_n;

static void *h_add(HOBJ *o)
{
    size_t i;
    pthread_mutex_lock(&tab_lock);
    for (i = 0; i < tab_n && tab[i]; i++)
        ;
    if (i == tab_n) {
        size_t n = tab_n ? tab_n * 2 : 64;
        HOBJ **t = realloc(tab, n * sizeof *t);
        if (!t) { pthread_mutex_unlock(&tab_lock); return NULL; }
        memset(t + tab_n, 0, (n - tab_n) * sizeof *t);
        tab = t;
        tab_n = n;
    }
    tab[i] = o;
    pthread_mutex_unlock(&tab_lock);
    return (void *)(intptr_t)(HBASE + i * 4);
}

/* The object behind a handle of the given kind, or NULL; never dereferences the handle. */
static HOBJ *h_get(void *h, int kind, int remove)
{
    intptr_t v = (intptr_t)h;
    HOBJ *o = NULL;
    if (v < HBASE || (v - HBASE) % 4) return NULL;
    size_t i = (size_t)(v - HBASE) / 4;
    pthread_mutex_lock(&tab_lock);
    if (i < tab_n && tab[i] && tab[i]->kind == kind) {
        o = tab[i];
        if (remove) tab[i] = NULL;
    }
    pthread_mutex_unlock(&tab_lock);
    return o;
}

static void find_free(HOBJ *o)
{
    if (o->dir) closedir(o->dir);
    free(o->dirpath);
    free(o->pat);
    free(o);
}

/* ---------------------------------------------------------------- find */

static uint32_t fold(int32_t c) { return (c >= 'a' && c <= 'z') ? (uint32_t)(c - 32) : (uint32_t)c; }

/* Windows-style match, ignoring case: '*' any run, '?' one character; "*" and "*.*" match all. */
static int match(const char *pat, const char *name)
{
    if (!strcmp(pat, "*") || !strcmp(pat, "*.*")) return 1;
    const unsigned char *p = (const unsigned char *)pat, *n = (const unsigned char *)name;
    const unsigned char *sp = NULL, *sn = NULL;
    for (;;) {
        if (*p == '*') {
            while (*p == '*') p++;
            if (!*p) return 1;
            sp = p;
            sn = n;
            continue;
        }
        if (!*n) return !*p;
        const unsigned char *p1 = p, *n1 = n;
        int32_t nc = cp_next(&n1), pc = *p ? cp_next(&p1) : -2;
        if (nc < 0) return 0;
        if (pc >= 0 && (pc == '?' || fold(pc) == fold(nc))) {
            p = p1;
            n = n1;
            continue;
        }
        if (!sp) return 0;
        n = sn;
        if (cp_next(&n) < 0) return 0;
        sn = n;
        p = sp;
    }
}

/* Fills the next matching entry: "." and ".." first, then the folder's entries. 0 at the end. */
static int find_next(HOBJ *o, unsigned char *buf)
{
    WCHAR wn[260];
    struct stat st;
    int link;
    while (o->dir && o->state < 2) {
        int dotdot = o->state++;
        const char *nm = dotdot ? ".." : ".";
        if (!match(o->pat, nm)) continue;
        char *dp = malloc(strlen(o->dirpath) + 4);
        if (!dp) continue;
        strcpy(dp, o->dirpath);
        if (dotdot) strcat(dp, "/..");
        int ok = stat(dp, &st) == 0;
        free(dp);
        if (!ok) continue;
        u2w(nm, wn, 259);
        fill_find(buf, wn, attrs_of(dotdot ? NULL : base_name(o->dirpath), &st, 0), &st);
        return 1;
    }
    if (!o->dir) return 0;
    struct dirent *e;
    while ((e = readdir(o->dir)) != NULL) {
        if (!strcmp(e->d_name, ".") || !strcmp(e->d_name, "..")) continue;
        if (u2w(e->d_name, wn, 259) < 0) continue; /* not valid UTF-8 or too long */
        if (!match(o->pat, e->d_name)) continue;
        if (stat_at(dirfd(o->dir), e->d_name, &st, &link) != 0 || !is_reported(&st)) continue;
        fill_find(buf, wn, attrs_of(e->d_name, &st, link), &st);
        return 1;
    }
    return 0;
}

void *FindFirstFileW(const WCHAR *path, unsigned char *data)
{
    int err;
    char *p = map_path(path, &err);
    if (!p) return fail_h(err);
    HOBJ *o = calloc(1, sizeof *o);
    if (!o) { free(p); return fail_h(ERROR_NOT_ENOUGH_MEMORY); }
    o->kind = H_FIND;
    o->state = 2;
    char *slash = strrchr(p, '/');
    const char *last = slash ? slash + 1 : p;
    if (strpbrk(last, "*?")) {
        o->pat = strdup(last);
        o->dirpath = !slash ? strdup(".") : slash == p ? strdup("/") : strndup(p, (size_t)(slash - p));
        if (!o->pat || !o->dirpath) err = ERROR_NOT_ENOUGH_MEMORY;
        else if (!(o->dir = opendir(o->dirpath))) err = errno == ENOENT ? ERROR_PATH_NOT_FOUND : win_err(errno, o->dirpath);
        else {
            o->state = 0;
            err = find_next(o, data) ? 0 : ERROR_FILE_NOT_FOUND;
        }
    } else {
        struct stat st;
        int link;
        WCHAR wn[260];
        const char *nm = *last ? last : "/";
        if (stat_at(AT_FDCWD, p, &st, &link) != 0) err = win_err(errno, p);
        else if (!is_reported(&st)) err = ERROR_FILE_NOT_FOUND;
        else if (u2w(nm, wn, 259) < 0) err = ERROR_FILENAME_EXCED_RANGE;
        else {
            fill_find(data, wn, attrs_of(nm, &st, link), &st);
            err = 0;
        }
    }
    free(p);
    void *h = err ? NULL : h_add(o);
    if (!h) {
        find_free(o);
        return fail_h(err ? err : ERROR_NOT_ENOUGH_MEMORY);
    }
    errno = 0;
    return h;
}

BOOL FindNextFileW(void *h, unsigned char *data)
{
    HOBJ *o = h_get(h, H_FIND, 0);
    if (!o) return fail_b(ERROR_INVALID_HANDLE);
    return find_next(o, data) ? ok_b() : fail_b(ERROR_NO_MORE_FILES);
}

BOOL FindClose(void *h)
{
    HOBJ *o = h_get(h, H_FIND, 1);
    if (!o) return fail_b(ERROR_INVALID_HANDLE);
    find_free(o);
    return ok_b();
}

/* ---------------------------------------------------------------- handles for SetFileTime */

/* Only OPEN_EXISTING, for SetFileTime. The file is opened read-only whatever the access asked
   for (nothing is written through the handle), so times can be set on read-only files too;
   a folder needs FILE_FLAG_BACKUP_SEMANTICS, as on Windows. Share mode and security ignored. */
void *CreateFileW(const WCHAR *path, uint32_t access, uint32_t share, void *sa,
                  uint32_t disposition, uint32_t flags, void *tmpl)
{
    (void)access; (void)share; (void)sa; (void)tmpl;
    if (disposition != OPEN_EXISTING) return fail_h(ERROR_INVALID_PARAMETER);
    int err = 0, fd = -1, path_only = 0;
    char *p = map_path(path, &err);
    if (!p) return fail_h(err);
    struct stat st;
    if (stat(p, &st) != 0) err = win_err(errno, p);
    else if (!is_reported(&st)) err = ERROR_FILE_NOT_FOUND;
    else if (S_ISDIR(st.st_mode) && !(flags & FILE_FLAG_BACKUP_SEMANTICS)) err = ERROR_ACCESS_DENIED;
    else {
        fd = open(p, O_RDONLY | O_CLOEXEC | O_NOCTTY);
        if (fd < 0 && errno == EACCES) {
            fd = open(p, O_PATH | O_CLOEXEC); /* no read permission: times via /proc/self/fd */
            path_only = 1;
        }
        if (fd < 0) err = win_err(errno, p);
    }
    free(p);
    if (err) return fail_h(err);
    HOBJ *o = calloc(1, sizeof *o);
    void *h = NULL;
    if (o) {
        o->kind = H_FILE;
        o->fd = fd;
        o->path_only = path_only;
        h = h_add(o);
    }
    if (!h) {
        close(fd);
        free(o);
        return fail_h(ERROR_NOT_ENOUGH_MEMORY);
    }
    errno = 0;
    return h;
}

/* Sets the access and write times. The creation time cannot be set on Linux and is ignored. */
BOOL SetFileTime(void *h, const void *creation, const void *access, const void *write)
{
    (void)creation;
    HOBJ *o = h_get(h, H_FILE, 0);
    if (!o) return fail_b(ERROR_INVALID_HANDLE);
    struct timespec ts[2] = {ts_of(access), ts_of(write)};
    int r;
    if (o->path_only) {
        char proc[40];
        snprintf(proc, sizeof proc, "/proc/self/fd/%d", o->fd);
        r = utimensat(AT_FDCWD, proc, ts, 0);
    } else {
        r = futimens(o->fd, ts);
    }
    if (r != 0) {
        int e = errno;
        return fail_b(e == EPERM || e == EACCES || e == EROFS ? ERROR_ACCESS_DENIED : win_err(e, ""));
    }
    return ok_b();
}

BOOL CloseHandle(void *h)
{
    HOBJ *o = h_get(h, H_FILE, 1);
    if (!o) return fail_b(ERROR_INVALID_HANDLE);
    close(o->fd);
    free(o);
    return ok_b();
}

/* ---------------------------------------------------------------- attributes, delete, create */

int32_t GetFileAttributesW(const WCHAR *path)
{
    int err = 0, link;
    char *p = map_path(path, &err);
    if (!p) { errno = err; return -1; }
    struct stat st;
    int32_t a = -1;
    if (stat_at(AT_FDCWD, p, &st, &link) != 0) err = win_err(errno, p);
    else if (!is_reported(&st)) err = ERROR_FILE_NOT_FOUND;
    else a = attrs_of(base_name(p), &st, link);
    free(p);
    errno = err;
    return a;
}

/* Only ReadOnly is honoured, and only on files (as Mono does): set removes every write bit,
   clear gives the owner write permission back. Hidden, Archive, System etc. are ignored. */
BOOL SetFileAttributesW(const WCHAR *path, uint32_t attrs)
{
    int err = 0;
    char *p = map_path(path, &err);
    if (!p) return fail_b(err);
    struct stat st;
    if (stat(p, &st) != 0) err = win_err(errno, p);
    else if (!is_reported(&st)) err = ERROR_FILE_NOT_FOUND;
    else if (S_ISREG(st.st_mode)) {
        mode_t m = st.st_mode & 07777;
        mode_t nm = (attrs & FA_READONLY) ? (m & ~(mode_t)0222) : (m | S_IWUSR);
        if (nm != m && chmod(p, nm) != 0) err = win_err(errno, p);
    }
    free(p);
    return err ? fail_b(err) : ok_b();
}

/* Like Windows, a folder or a read-only file is refused with ERROR_ACCESS_DENIED. */
BOOL DeleteFileW(const WCHAR *path)
{
    int err = 0;
    char *p = map_path(path, &err);
    if (!p) return fail_b(err);
    struct stat st;
    if (lstat(p, &st) != 0) err = win_err(errno, p);
    else if (S_ISDIR(st.st_mode) || (S_ISREG(st.st_mode) && !(st.st_mode & S_IWUSR))) err = ERROR_ACCESS_DENIED;
    else if (unlink(p) != 0) err = win_err(errno, p);
    free(p);
    return err ? fail_b(err) : ok_b();
}

BOOL RemoveDirectoryW(const WCHAR *path)
{
    int err = 0;
    char *p = map_path(path, &err);
    if (!p) return fail_b(err);
    if (rmdir(p) != 0) {
        int e = errno;
        err = e == EEXIST ? ERROR_DIR_NOT_EMPTY : e == ENOTDIR ? ERROR_DIRECTORY : win_err(e, p);
    }
    free(p);
    return err ? fail_b(err) : ok_b();
}

/* mkdir with 0777 (the umask applies); the security attributes are ignored. */
BOOL CreateDirectoryW(const WCHAR *path, void *sa)
{
    (void)sa;
    int err = 0;
    char *p = map_path(path, &err);
    if (!p) return fail_b(err);
    if (mkdir(p, 0777) != 0) err = errno == ENOENT ? ERROR_PATH_NOT_FOUND : win_err(errno, p);
    free(p);
    return err ? fail_b(err) : ok_b();
}

/* ---------------------------------------------------------------- mpr */

typedef struct {
    uint32_t dwScope, dwType, dwDisplayType, dwUsage;
    const WCHAR *lpLocalName, *lpRemoteName, *lpComment, *lpProvider;
} NETRESOURCEW;

/* No network server here: the "share" counts as connected when its remote name maps to a
   folder that exists on this machine (e.g. a share mounted at /srv/share for \\srv\share). */
int32_t WNetAddConnection3W(void *hwnd, const NETRESOURCEW *nr, const WCHAR *password,
                            const WCHAR *user, uint32_t flags)
{
    (void)hwnd; (void)password; (void)user; (void)flags;
    int err = ERROR_BAD_NET_NAME;
    char *p = nr ? map_path(nr->lpRemoteName, &err) : NULL;
    struct stat st;
    if (p) err = (stat(p, &st) == 0 && S_ISDIR(st.st_mode)) ? 0 : ERROR_BAD_NET_NAME;
    else err = ERROR_BAD_NET_NAME;
    free(p);
    errno = err;
    return err;
}

int32_t WNetCancelConnection2W(const WCHAR *name, uint32_t flags, int32_t force)
{
    (void)name; (void)flags; (void)force;
    errno = 0;
    return 0;
}
