/*
 * Stand-in for the Windows DLLs CSearcher calls through DllImport: User32.dll, Shlwapi.dll, ole32.dll,
 * shell32.dll and Netapi32.dll. Mono's dllmap (dllmap.config) points those names at this
 * library (libwinapi.so). Strings arrive as UTF-8 char* (Mono's CharSet.Auto on Linux).
 * Where Linux has a plain equivalent it does the work (PathFileExists, deleting to the
 * freedesktop trash); otherwise it answers as a machine without the feature would.
 * Build: stubs/native/build.sh
 */
#define _GNU_SOURCE
#include <errno.h>
#include <stdarg.h>
#include <fcntl.h>
#include <ftw.h>
#include <limits.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>
#include <time.h>
#include <unistd.h>

/* Copies a Windows-style path into out, turning '\' into '/'; 0 if it does not fit. */
static int unix_path(const char *in, char *out, size_t size)
{
    size_t i;
    for (i = 0; in[i] && i + 1 < size; i++)
        out[i] = in[i] == '\\' ? '/' : in[i];
    out[i] = '\0';
    return in[i] == '\0';
}

/* snprintf that answers 0 when the result does not fit. */
static int fmt(char *out, size_t size, const char *format, ...)
{
    va_list ap;
    int n;
    va_start(ap, format);
    n = vsnprintf(out, size, format, ap);
    va_end(ap);
    return n >= 0 && (size_t)n < size;
}

/* Maps errno to the Win32 error code the caller expects. */
static int win_error(int e)
{
    switch (e) {
    case ENOENT: case ENOTDIR: return 2;          /* ERROR_FILE_NOT_FOUND */
    case EACCES: case EPERM: case EROFS: case EBUSY: return 5; /* ERROR_ACCESS_DENIED */
    case EXDEV: return 17;                        /* ERROR_NOT_SAME_DEVICE */
    case ENAMETOOLONG: return 206;                /* ERROR_FILENAME_EXCED_RANGE */
    default: return 31;                           /* ERROR_GEN_FAILURE */
    }
}

/* Appends one line to the stand-in record file. */
static void record(const char *prog, const char *a, const char *b)
{
    const char *log = getenv("CSEARCHER_STUB_LOG");
    FILE *f = fopen(log && *log ? log : "/tmp/csearcher-stubs.log", "a");
    if (!f) return;
    fprintf(f, "%s %s %s\n", prog, a ? a : "", b ? b : "");
    fclose(f);
}

/* ---- user32 ---- */
int SendMessage(void *hwnd, unsigned msg, unsigned wParam, unsigned lParam) { return 0; }
int SetWindowPos(void *h, void *after, int x, int y, int cx, int cy, int flags) { return 0; }
int SetForegroundWindow(void *h) { return 0; }
int DestroyIcon(void *icon) { return 0; }
/* No global hotkeys on this machine: the request is recorded and refused. */
int RegisterHotKey(void *hwnd, int id, int mods, int vk)
{
    char h[32];
    snprintf(h, sizeof h, "%p", hwnd);
    record("RegisterHotKey", h, NULL);
    return 0;
}
int UnregisterHotKey(void *hwnd, int id) { return 0; }

/* ---- Netapi32: no network browsing here ---- */
int NetServerEnum(const char *server, int level, void **buf, int prefMax, int *entriesRead,
                  int *totalEntries, int serverType, const char *domain, int *resume)
{
    if (buf) *buf = NULL;
    if (entriesRead) *entriesRead = 0;
    if (totalEntries) *totalEntries = 0;
    return 50; /* ERROR_NOT_SUPPORTED */
}
int NetApiBufferFree(void *buf) { return 0; }

/* ---- Shlwapi ---- */
int PathFileExists(const char *path)
{
    char p[PATH_MAX];
    struct stat st;
    if (!path || !*path || !unix_path(path, p, sizeof p)) return 0;
    return stat(p, &st) == 0;
}

/* ---- shell32 ---- */

/* No shell icons here: the program falls back to its own placeholder icons. */
void *SHGetFileInfo(const char *path, unsigned attrs, void *psfi, unsigned cb, unsigned flags)
{
    return NULL;
}

/* SHELLEXECUTEINFO as Mono marshals the program's structure (sequential, CharSet.Auto). */
typedef struct {
    int StructSize;
    unsigned Flags;
    void *Handle;
    char *Verb;
    char *File;
    char *Parameters;
    char *Directory;
    int Show;
    void *InstApp;
    void *IDList;
    char *Class;
    void *KeyClass;
    unsigned HotKey;
    void *Icon;
    void *Process;
} ShellExecuteInfo;

/* There is no Windows shell here: record what was asked for. */
int ShellExecuteEx(ShellExecuteInfo *info)
{
    if (!info) return 0;
    record("ShellExecuteEx", info->Verb, info->File);
    return 1;
}

/* SHFILEOPSTRUCT as Mono marshals the program's structure (sequential, CharSet.Auto). */
typedef struct {
    void *hwnd;
    unsigned wFunc;
    char *pFrom;       /* on Windows: paths separated by NUL, ended by two NULs */
    char *pTo;
    unsigned short fFlags;
    int fAnyOperationsAborted;
    void *hNameMappings;
    char *lpszProgressTitle;
} ShFileOpStruct;

#define FO_DELETE 3
#define FOF_ALLOWUNDO 0x40

static int remove_entry(const char *p, const struct stat *st, int type, struct FTW *ftw)
{
    return remove(p) ? -1 : 0;
}

/* Writes in to out percent-escaped as the trash spec asks for Path= (URI escaping). */
static void escape_path(const char *in, FILE *out)
{
    for (; *in; in++) {
        unsigned char c = (unsigned char)*in;
        if ((c >= 'a' && c <= 'z') || (c >= 'A' && c <= 'Z') || (c >= '0' && c <= '9') ||
            strchr("/-._~", c))
            fputc(c, out);
        else
            fprintf(out, "%%%02X", c);
    }
}

/* Moves path (absolute) into the user's trash with its .trashinfo (freedesktop trash spec). */
static int move_to_trash(const char *path)
{
    char trash[PATH_MAX], files[PATH_MAX], info[PATH_MAX], name[PATH_MAX];
    char dest[PATH_MAX], infofile[PATH_MAX], stamp[32];
    const char *base, *data = getenv("XDG_DATA_HOME"), *home = getenv("HOME");
    struct stat st;
    time_t now = time(NULL);
    FILE *f;
    int fd, n;

    if (lstat(path, &st) != 0) return win_error(errno);
    if (data && *data) n = fmt(trash, sizeof trash, "%s/Trash", data);
    else if (home && *home) n = fmt(trash, sizeof trash, "%s/.local/share/Trash", home);
    else return 5;
    if (!n || !fmt(files, sizeof files, "%s/files", trash) || !fmt(info, sizeof info, "%s/info", trash))
        return 206;
    {   /* create Trash/files and Trash/info with their parents */
        char p[PATH_MAX], *s;
        const char *dirs[2] = { files, info };
        for (n = 0; n < 2; n++) {
            fmt(p, sizeof p, "%s", dirs[n]);
            for (s = p + 1; *s; s++)
                if (*s == '/') { *s = '\0'; mkdir(p, 0700); *s = '/'; }
            if (mkdir(p, 0700) != 0 && errno != EEXIST) return win_error(errno);
        }
    }
    base = strrchr(path, '/');
    base = base && base[1] ? base + 1 : path;
    /* reserve a free name by creating its .trashinfo exclusively */
    for (n = 1; ; n++) {
        if (n == 1) fmt(name, sizeof name, "%s", base);
        else fmt(name, sizeof name, "%s.%d", base, n);
        if (!fmt(infofile, sizeof infofile, "%s/%s.trashinfo", info, name) ||
            !fmt(dest, sizeof dest, "%s/%s", files, name))
            return 206;
        if (lstat(dest, &st) == 0) continue;
        fd = open(infofile, O_WRONLY | O_CREAT | O_EXCL, 0600);
        if (fd >= 0) break;
        if (errno != EEXIST || n > 10000) return win_error(errno);
    }
    strftime(stamp, sizeof stamp, "%Y-%m-%dT%H:%M:%S", localtime(&now));
    if (!(f = fdopen(fd, "w"))) { close(fd); unlink(infofile); return win_error(errno); }
    fputs("[Trash Info]\nPath=", f);
    escape_path(path, f);
    fprintf(f, "\nDeletionDate=%s\n", stamp);
    if (fclose(f) != 0) { unlink(infofile); return 31; }
    if (rename(path, dest) != 0) {   /* another device: report it, no copy */
        int e = errno;
        unlink(infofile);
        return win_error(e);
    }
    return 0;
}

static int delete_one(const char *from, int undo)
{
    char p[PATH_MAX], abs[PATH_MAX], cwd[PATH_MAX];
    struct stat st;
    size_t len;

    if (!unix_path(from, p, sizeof p)) return 206;
    len = strlen(p);
    while (len > 1 && p[len - 1] == '/') p[--len] = '\0';   /* "dir/" -> "dir" */
    if (p[0] == '/') fmt(abs, sizeof abs, "%s", p);
    else if (!getcwd(cwd, sizeof cwd)) return win_error(errno);
    else if (!fmt(abs, sizeof abs, "%s/%s", cwd, p)) return 206;
    if (lstat(abs, &st) != 0) return win_error(errno);
    if (undo) return move_to_trash(abs);
    if (S_ISDIR(st.st_mode))
        return nftw(abs, remove_entry, 32, FTW_DEPTH | FTW_PHYS) ? win_error(errno) : 0;
    return unlink(abs) ? win_error(errno) : 0;
}

int SHFileOperation(ShFileOpStruct *op)
{
    const char *p;
    int rc = 0;

    if (!op) return 87; /* ERROR_INVALID_PARAMETER */
    if (op->wFunc != FO_DELETE) return 0x78; /* ERROR_CALL_NOT_IMPLEMENTED */
    /* Mono cuts a marshalled string at its first NUL and allocates no more: only the first
       path of a list ever arrives, and the bytes after its NUL are not ours to read. */
    p = op->pFrom;
    rc = p && *p ? delete_one(p, (op->fFlags & FOF_ALLOWUNDO) != 0) : 2;
    op->fAnyOperationsAborted = rc != 0;
    return rc;
}

/* ---- ole32 ---- */
/* No COM classes here (the taskbar's progress object among them): REGDB_E_CLASSNOTREG. */
int CoCreateInstance(void *clsid, void *outer, int context, void *iid, void **instance)
{
    *instance = 0;
    return (int)0x80040154;
}
