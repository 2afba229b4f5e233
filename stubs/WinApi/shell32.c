/* Stand-in for shell32.dll: SHFileOperationA (fileCode.vb fileRecycle: delete to the desktop trash as the
   freedesktop.org trash spec lays it out; also copy, move and rename) and SHGetFolderPathA (winCode.vb
   getDefaultPath: the user's folders); SHFormatDrive (cardCode.vb FormatCard) answers as a user who cancels the format
   dialog, formatting a card being the device's. Built as libshell32.so beside RalroMex.exe. */
#include <dirent.h>
#include <errno.h>
#include <fcntl.h>
#include <limits.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>
#include <time.h>
#include <unistd.h>

#define FO_MOVE 1
#define FO_COPY 2
#define FO_DELETE 3
#define FO_RENAME 4
#define FOF_ALLOWUNDO 0x40

/* Laid out as fileCode.vb's SHFILEOPSTRUCT marshals. */
typedef struct
{
    int hwnd;
    int wFunc;
    const char *pFrom;
    const char *pTo;
    short fFlags;
    int fAnyOperationsAborted;
    int hNameMappings;
    const char *lpszProgressTitle;
} SHFILEOPSTRUCT;

static void unix_path(char *dest, const char *p)
{
    snprintf(dest, PATH_MAX, "%s", p);
    for (; *dest; dest++) if (*dest == '\\') *dest = '/';
}

static int mkdirs(const char *dir)
{
    char p[PATH_MAX], *c;
    snprintf(p, sizeof p, "%s", dir);
    for (c = p + 1; *c; c++) if (*c == '/') { *c = 0; mkdir(p, 0700); *c = '/'; }
    return mkdir(p, 0700) == 0 || errno == EEXIST ? 0 : -1;
}

static void data_home(char *dest)
{
    const char *x = getenv("XDG_DATA_HOME");
    if (x && *x) snprintf(dest, PATH_MAX, "%s", x);
    else snprintf(dest, PATH_MAX, "%s/.local/share", getenv("HOME"));
}

static int remove_tree(const char *path)
{
    struct stat st;
    if (lstat(path, &st) != 0) return -1;
    if (S_ISDIR(st.st_mode))
    {
        DIR *d = opendir(path);
        struct dirent *e;
        char child[PATH_MAX];
        while (d && (e = readdir(d)))
        {
            if (!strcmp(e->d_name, ".") || !strcmp(e->d_name, "..")) continue;
            snprintf(child, sizeof child, "%s/%s", path, e->d_name);
            remove_tree(child);
        }
        if (d) closedir(d);
        return rmdir(path);
    }
    return unlink(path);
}

static int copy_tree(const char *from, const char *to)
{
    struct stat st;
    if (stat(from, &st) != 0) return -1;
    if (S_ISDIR(st.st_mode))
    {
        DIR *d = opendir(from);
        struct dirent *e;
        char a[PATH_MAX], b[PATH_MAX];
        int r = mkdir(to, st.st_mode & 07777) == 0 || errno == EEXIST ? 0 : -1;
        while (r == 0 && d && (e = readdir(d)))
        {
            if (!strcmp(e->d_name, ".") || !strcmp(e->d_name, "..")) continue;
            snprintf(a, sizeof a, "%s/%s", from, e->d_name);
            snprintf(b, sizeof b, "%s/%s", to, e->d_name);
            r = copy_tree(a, b);
        }
        if (d) closedir(d);
        return r;
    }
    int in = open(from, O_RDONLY), out = open(to, O_WRONLY | O_CREAT | O_TRUNC, st.st_mode & 07777), r = 0;
    char buf[65536];
    ssize_t n;
    if (in < 0 || out < 0) r = -1;
    while (r == 0 && (n = read(in, buf, sizeof buf)) > 0) if (write(out, buf, n) != n) r = -1;
    if (in >= 0) close(in);
    if (out >= 0) close(out);
    return r;
}

/* The trash for path: the home trash when it is on the home trash's file system, else $topdir/.Trash-$uid
   on the path's own file system. rel is set to the name the .trashinfo records. */
static int trash_dir(const char *path, char *trash, const char **rel)
{
    struct stat st, home;
    char top[PATH_MAX], up[PATH_MAX], *slash;
    data_home(trash);
    mkdirs(trash);
    if (lstat(path, &st) != 0) return -1;
    if (stat(trash, &home) == 0 && home.st_dev == st.st_dev)
    {
        strcat(trash, "/Trash");
        *rel = path;
        return 0;
    }
    snprintf(top, sizeof top, "%s", path);
    for (;;)
    {
        struct stat ps;
        snprintf(up, sizeof up, "%s", top);
        if (!(slash = strrchr(up, '/')) || slash == up) { snprintf(top, sizeof top, "/"); break; }
        *slash = 0;
        if (stat(up, &ps) != 0 || ps.st_dev != st.st_dev) break;
        snprintf(top, sizeof top, "%s", up);
    }
    /* top is now the highest directory on the same device (or path itself). */
    if (strcmp(top, path) == 0 && (slash = strrchr(top, '/')) && slash != top) *slash = 0;
    snprintf(trash, PATH_MAX, "%s/.Trash-%u", strcmp(top, "/") ? top : "", (unsigned)getuid());
    *rel = path + (strcmp(top, "/") ? strlen(top) + 1 : 1);
    return 0;
}

/* Moves path into the trash with its .trashinfo (original path and deletion date). */
static int trash(const char *path)
{
    char trash[PATH_MAX], files[PATH_MAX], info[PATH_MAX], name[NAME_MAX + 1], dest[PATH_MAX], stamp[32];
    const char *base = strrchr(path, '/') ? strrchr(path, '/') + 1 : path, *rel, *c;
    int fd = -1, i;
    if (trash_dir(path, trash, &rel) != 0) return -1;
    snprintf(files, sizeof files, "%s/files", trash);
    snprintf(info, sizeof info, "%s/info", trash);
    if (mkdirs(files) != 0 || mkdirs(info) != 0) return -1;
    for (i = 1; fd < 0 && i < 10000; i++)
    {
        if (i == 1) snprintf(name, sizeof name, "%s", base); else snprintf(name, sizeof name, "%s.%d", base, i);
        snprintf(dest, sizeof dest, "%s/%s.trashinfo", info, name);
        fd = open(dest, O_WRONLY | O_CREAT | O_EXCL, 0600);
        if (fd < 0 && errno != EEXIST) return -1;
    }
    if (fd < 0) return -1;
    time_t now = time(NULL);
    strftime(stamp, sizeof stamp, "%Y-%m-%dT%H:%M:%S", localtime(&now));
    FILE *f = fdopen(fd, "w");
    fputs("[Trash Info]\nPath=", f);
    for (c = rel; *c; c++)
        if ((*c >= 'a' && *c <= 'z') || (*c >= 'A' && *c <= 'Z') || (*c >= '0' && *c <= '9') || strchr("/-_.~", *c)) fputc(*c, f);
        else fprintf(f, "%%%02X", (unsigned char)*c);
    fprintf(f, "\nDeletionDate=%s\n", stamp);
    fclose(f);
    snprintf(files, sizeof files, "%s/files/%s", trash, name);
    if (rename(path, files) == 0) return 0;
    unlink(dest);
    return -1;
}

/* Into an existing folder the name is kept; otherwise to is the new name. */
static void target(const char *from, const char *to, char *dest)
{
    struct stat st;
    const char *base = strrchr(from, '/') ? strrchr(from, '/') + 1 : from;
    if (stat(to, &st) == 0 && S_ISDIR(st.st_mode)) snprintf(dest, PATH_MAX, "%s/%s", to, base);
    else snprintf(dest, PATH_MAX, "%s", to);
}

/* pFrom (and pTo) hold names each ended by a null, the list by another. Returns 0 when every name was done. */
int SHFileOperationA(SHFILEOPSTRUCT *op)
{
    const char *from = op->pFrom, *to = op->pTo;
    char src[PATH_MAX], dst[PATH_MAX], dest[PATH_MAX];
    int failed = 0;
    op->fAnyOperationsAborted = 0;
    if (!from) return ENOENT;
    for (; *from; from += strlen(from) + 1)
    {
        unix_path(src, from);
        if (op->wFunc == FO_DELETE)
        {
            failed |= (op->fFlags & FOF_ALLOWUNDO ? trash(src) : remove_tree(src)) != 0;
            continue;
        }
        if (!to || !*to) return ENOENT;
        unix_path(dst, to);
        target(src, dst, dest);
        if (op->wFunc == FO_COPY) failed |= copy_tree(src, dest) != 0;
        else if (rename(src, dest) != 0)
            failed |= errno != EXDEV || op->wFunc == FO_RENAME || copy_tree(src, dest) != 0 || remove_tree(src) != 0;
        if (to[strlen(to) + 1]) to += strlen(to) + 1;
    }
    return failed ? EIO : 0;
}

#define CSIDL_PERSONAL 0x05
#define CSIDL_COMMON_APPDATA 0x23

/* My Documents is ~/Documents (or home), the shared application data the user's data folder. */
int SHGetFolderPathA(int hwnd, int csidl, int token, int flags, char *path)
{
    char p[PATH_MAX];
    struct stat st;
    switch (csidl & 0xFF)
    {
    case CSIDL_PERSONAL:
        snprintf(p, sizeof p, "%s/Documents", getenv("HOME"));
        if (stat(p, &st) != 0) snprintf(p, sizeof p, "%s", getenv("HOME"));
        break;
    case CSIDL_COMMON_APPDATA:
        data_home(p);
        break;
    default:
        return (int)0x80070057; /* E_INVALIDARG */
    }
    snprintf(path, 260, "%s", p);
    return 0;
}

#define SHFMT_CANCEL -2

/* Formatting is left to the card's device: the dialog is cancelled and nothing is formatted. */
int SHFormatDrive(int hwnd, short drive, short id, short options)
{
    return SHFMT_CANCEL;
}
