/*
 * Stand-in for Windows (kernel32) under Mono on Linux; built into libkernel32.so beside
 * Backup.exe. It is not Windows: it does what Backup needs of it.
 * - WritePrivateProfileStringA as Windows writes an ini file.
 * - When preloaded (LD_PRELOAD), Windows paths for the whole process: "\" is a separator and a
 *   path component "X:" is the drive X, the folder X in the folder that WINDRIVES names; the
 *   mount tables list "x:\" for each such folder; mkdir makes missing parents; a program that
 *   is started gets the Linux path for an argument that is a Windows path.
 */
#define _GNU_SOURCE
#include <ctype.h>
#include <dirent.h>
#include <dlfcn.h>
#include <fcntl.h>
#include <limits.h>
#include <stdarg.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <sys/mman.h>
#include <sys/stat.h>
#include <sys/statfs.h>
#include <sys/statvfs.h>
#include <sys/time.h>
#include <sys/types.h>
#include <unistd.h>
#include <utime.h>

#define REAL(name) static __typeof__(name) *real; if (!real) real = next(#name)

static void *next(const char *name)
{
    void *f = dlsym(RTLD_NEXT, name);
    return f ? f : dlsym(RTLD_DEFAULT, name);
}

/* The Linux path of a Windows path in buf; other paths come back as they are. */
static const char *winpath(const char *path, char *buf)
{
    const char *drives = getenv("WINDRIVES");
    int drive = -1;
    size_t i, n;

    if (!path || (!strchr(path, '\\') && !strchr(path, ':')) || (n = strlen(path)) >= PATH_MAX)
        return path;
    for (i = 0; i <= n; i++)
        buf[i] = path[i] == '\\' ? '/' : path[i];
    for (i = 0; i + 1 < n; i++)
        if ((i == 0 || buf[i - 1] == '/') && isalpha((unsigned char)buf[i]) && buf[i + 1] == ':'
            && (buf[i + 2] == '/' || buf[i + 2] == 0))
            drive = (int)i;
    if (drive >= 0 && drives && *drives) {
        char rest[PATH_MAX];
        strcpy(rest, buf + drive + 2);
        snprintf(buf, PATH_MAX, "%s/%c%s", drives, toupper((unsigned char)buf[drive]), rest);
    }
    return buf;
}

/* ---------------------------------------------------------------- WritePrivateProfileStringA */

static int is_section(const char *line, const char *section)
{
    size_t n = strlen(section);
    return line[0] == '[' && strncasecmp(line + 1, section, n) == 0 && line[n + 1] == ']';
}

static int is_key(const char *line, const char *key)
{
    const char *eq = strchr(line, '=');
    size_t n;
    while (*line == ' ' || *line == '\t')
        line++;
    if (!eq || line[0] == ';' || line[0] == '[')
        return 0;
    n = (size_t)(eq - line);
    while (n > 0 && (line[n - 1] == ' ' || line[n - 1] == '\t'))
        n--;
    return n == strlen(key) && strncasecmp(line, key, n) == 0;
}

long WritePrivateProfileStringA(const char *section, const char *key, const char *value,
                                const char *file)
{
    char buf[PATH_MAX], chunk[4096], **lines = NULL, *text = NULL, *line;
    size_t count = 0, size = 0, got, i, end;
    long sec = -1, found = -1, ok;
    FILE *f;

    if (!section || !key || !value || !file)
        return 0;
    file = winpath(file, buf);
    if ((f = fopen(file, "rb"))) {
        while ((got = fread(chunk, 1, sizeof chunk, f)) > 0) {
            text = realloc(text, size + got + 1);
            memcpy(text + size, chunk, got);
            size += got;
        }
        fclose(f);
    }
    if (!text)
        text = calloc(1, 1);
    text[size] = 0;
    for (line = text; *line; count++) {
        lines = realloc(lines, (count + 1) * sizeof *lines);
        lines[count] = line;
        line += strcspn(line, "\r\n");
        if (*line == '\r' && line[1] == '\n')
            *line++ = 0;
        if (*line)
            *line++ = 0;
    }

    /* A new key goes after the last entry of its section, before any blank line. */
    for (i = 0; i < count && sec < 0; i++)
        if (is_section(lines[i], section))
            sec = (long)i;
    end = count;
    if (sec >= 0) {
        end = (size_t)sec + 1;
        for (i = end; i < count && lines[i][0] != '['; i++) {
            if (found < 0 && is_key(lines[i], key))
                found = (long)i;
            if (lines[i][0])
                end = i + 1;
        }
    }

    if (!(f = fopen(file, "wb"))) {
        free(lines);
        free(text);
        return 0;
    }
    for (i = 0; i < count; i++) {
        if (found < 0 && sec >= 0 && i == end)
            fprintf(f, "%s=%s\r\n", key, value);
        if ((long)i == found)
            fprintf(f, "%s=%s\r\n", key, value);
        else
            fprintf(f, "%s\r\n", lines[i]);
    }
    if (sec < 0)
        fprintf(f, "[%s]\r\n", section);
    if (found < 0 && end == count)
        fprintf(f, "%s=%s\r\n", key, value);
    ok = fclose(f) == 0;
    free(lines);
    free(text);
    return ok;
}

/* ---------------------------------------------------------------- the mount tables */

/* An open copy of /proc/self/mountinfo or /proc/mounts with a line for each drive folder. */
static int mount_table(const char *path)
{
    static int (*real_open)(const char *, int, ...);
    int info = strcmp(path, "/proc/self/mountinfo") == 0;
    const char *drives = getenv("WINDRIVES");
    char chunk[4096];
    ssize_t got;
    int fd, in;
    DIR *dir;
    struct dirent *d;

    if (!info && strcmp(path, "/proc/mounts") != 0)
        return -1;
    if (!drives || !*drives || !(dir = opendir(drives)))
        return -1;
    if (!real_open)
        real_open = next("open");
    fd = memfd_create("mounts", 0);
    if (fd >= 0 && (in = real_open(path, O_RDONLY)) >= 0) {
        while ((got = read(in, chunk, sizeof chunk)) > 0)
            if (write(fd, chunk, (size_t)got) != got)
                break;
        close(in);
    }
    while (fd >= 0 && (d = readdir(dir))) {
        char letter = d->d_name[0];
        if (d->d_name[1] || letter < 'A' || letter > 'Z')
            continue;
        if (info)
            dprintf(fd, "%d 1 0:0 / %c:\\134 rw - ext4 %s/%c rw\n", 9000 + letter,
                    tolower(letter), drives, letter);
        else
            dprintf(fd, "%s/%c %c:\\ ext4 rw 0 0\n", drives, letter, tolower(letter));
    }
    closedir(dir);
    if (fd >= 0)
        lseek(fd, 0, SEEK_SET);
    return fd;
}

/* ---------------------------------------------------------------- the libc calls Mono uses */

static int open_as(const char *name, const char *path, int flags, mode_t mode)
{
    int (*real)(const char *, int, ...) = next(name);
    char buf[PATH_MAX];
    int fd = mount_table(path);
    return fd >= 0 ? fd : real(winpath(path, buf), flags, mode);
}

#define OPENCALL(name) \
    int name(const char *path, int flags, ...) \
    { \
        mode_t mode = 0; \
        va_list ap; \
        va_start(ap, flags); \
        if (flags & (O_CREAT | O_TMPFILE)) \
            mode = va_arg(ap, mode_t); \
        va_end(ap); \
        return open_as(#name, path, flags, mode); \
    }

OPENCALL(open)
OPENCALL(open64)

FILE *fopen(const char *path, const char *how)
{
    char buf[PATH_MAX];
    int fd = mount_table(path);
    REAL(fopen);
    return fd >= 0 ? fdopen(fd, how) : real(winpath(path, buf), how);
}

int mkdir(const char *path, mode_t mode)
{
    char buf[PATH_MAX];
    const char *p = winpath(path, buf);
    REAL(mkdir);
    if (p == buf) {
        /* A Windows path: its missing parents are made first. */
        char *s;
        for (s = buf + 1; (s = strchr(s, '/')); s++) {
            *s = 0;
            real(buf, mode);
            *s = '/';
        }
    }
    return real(p, mode);
}

#define PATHCALL(type, name, params, args) \
    type name params { char buf[PATH_MAX]; REAL(name); path = winpath(path, buf); return real args; }

PATHCALL(int, stat, (const char *path, struct stat *st), (path, st))
PATHCALL(int, lstat, (const char *path, struct stat *st), (path, st))
PATHCALL(int, access, (const char *path, int how), (path, how))
PATHCALL(DIR *, opendir, (const char *path), (path))
PATHCALL(int, rmdir, (const char *path), (path))
PATHCALL(int, unlink, (const char *path), (path))
PATHCALL(int, chmod, (const char *path, mode_t mode), (path, mode))
PATHCALL(char *, realpath, (const char *path, char *out), (path, out))
PATHCALL(ssize_t, readlink, (const char *path, char *out, size_t n), (path, out, n))
PATHCALL(int, statfs, (const char *path, struct statfs *st), (path, st))
PATHCALL(int, statvfs, (const char *path, struct statvfs *st), (path, st))
PATHCALL(int, utime, (const char *path, const struct utimbuf *t), (path, t))
PATHCALL(int, utimes, (const char *path, const struct timeval t[2]), (path, t))

/* A program started with a Windows path ("D:\\Daten\\a.txt") as an argument gets its Linux path. */
static char *const *winargs(char *const argv[])
{
    size_t n = 0, i;
    char **out;
    while (argv[n])
        n++;
    out = calloc(n + 1, sizeof *out);
    for (i = 0; i < n; i++) {
        const char *a = argv[i];
        out[i] = argv[i];
        if (i > 0 && isalpha((unsigned char)a[0]) && a[1] == ':' && (a[2] == '\\' || a[2] == '/')) {
            char buf[PATH_MAX];
            out[i] = strdup(winpath(a, buf));
        }
    }
    return out;
}

PATHCALL(int, execve, (const char *path, char *const argv[], char *const envp[]), (path, winargs(argv), envp))
PATHCALL(int, execv, (const char *path, char *const argv[]), (path, winargs(argv)))
PATHCALL(int, execvp, (const char *path, char *const argv[]), (path, winargs(argv)))

int rename(const char *from, const char *to)
{
    char a[PATH_MAX], b[PATH_MAX];
    REAL(rename);
    return real(winpath(from, a), winpath(to, b));
}

int link(const char *from, const char *to)
{
    char a[PATH_MAX], b[PATH_MAX];
    REAL(link);
    return real(winpath(from, a), winpath(to, b));
}
