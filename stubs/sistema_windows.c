/*
 * Stand-in for the rules of the Windows file system and shell that both programs rely on, loaded
 * into Mono with LD_PRELOAD by the start commands and the test command (Tests/run).
 * - The programs name their files with backslashes (C:\DMX\ConexApp.dll). MONO_IOMAP=all maps
 *   those only when Mono opens a file, while Mono's File.Exists, Directory.Exists and directory
 *   listings hand the backslashes to the system as they are and find nothing. Here every
 *   backslash becomes a slash in the path given to the file calls of Mono's native code, so
 *   C:\DMX\ConexApp.dll is the file C:/DMX/ConexApp.dll under the working directory for all calls.
 * - When Mono starts a program it drops the drive letter instead (C:\DMX\x.exe becomes
 *   /DMX/x.exe): a path from the root that is not found is looked for once more under the
 *   working directory's C: folder. The started program's arguments keep their backslashes, and
 *   Mono, started with C:\DMX\x.exe, takes the working directory for the program's own folder:
 *   an argument that is a Windows path (a drive letter, a colon, a backslash) goes on with slashes.
 * - Windows opens an address started like a program (Process.Start("http://...")) in the
 *   browser; Mono's own way there never starts one, so such an address counts as a program here
 *   and runs as the desktop's browser: xdg-open, found on PATH.
 * Build: gcc -shared -fPIC -o stubs/sistema_windows.so stubs/sistema_windows.c -ldl
 */
#define _GNU_SOURCE
#include <ctype.h>
#include <dirent.h>
#include <dlfcn.h>
#include <errno.h>
#include <fcntl.h>
#include <limits.h>
#include <stdarg.h>
#include <stdio.h>
#include <string.h>
#include <sys/stat.h>
#include <sys/time.h>
#include <sys/types.h>
#include <unistd.h>
#include <utime.h>

/* Copies the path into buf with backslashes turned into slashes; paths without one pass as they are. */
static const char *ruta(const char *p, char *buf)
{
    if (p == NULL || strchr(p, '\\') == NULL || strlen(p) >= PATH_MAX)
        return p;
    char *d = buf;
    for (; *p; p++, d++)
        *d = (*p == '\\') ? '/' : *p;
    *d = 0;
    return buf;
}

/* After a call that did not find a path from the root (errno ENOENT): the same path under the
   working directory's C: folder, or NULL. A second miss leaves errno ENOENT again. */
static const char *unidad_c(const char *p, char *buf)
{
    char dir[PATH_MAX];
    if (p == NULL || p[0] != '/' || errno != ENOENT || getcwd(dir, sizeof dir) == NULL)
        return NULL;
    if (snprintf(buf, PATH_MAX, "%s/C:%s", dir, p) >= PATH_MAX)
        return NULL;
    return buf;
}

/* The address inside a path that Mono built from it ("/dir/http://host/x" gives "http://host/x"), or NULL. */
static const char *direccion(const char *p)
{
    const char *s = p ? strstr(p, "://") : NULL;
    if (s == NULL) return NULL;
    while (s > p && s[-1] != '/') s--;
    return s;
}

#define REAL(tipo, nombre, ...) \
    static tipo (*real)(__VA_ARGS__); \
    if (!real) real = (tipo (*)(__VA_ARGS__)) dlsym(RTLD_NEXT, nombre)

int stat(const char *p, struct stat *s)
{
    char b[PATH_MAX], c[PATH_MAX]; const char *q = ruta(p, b);
    REAL(int, "stat", const char *, struct stat *);
    if (direccion(p) != NULL) { memset(s, 0, sizeof *s); s->st_mode = S_IFREG | 0755; return 0; }
    int r = real(q, s);
    if (r != 0 && (q = unidad_c(q, c)) != NULL) { r = real(q, s); if (r != 0) errno = ENOENT; }
    return r;
}

int lstat(const char *p, struct stat *s)
{
    char b[PATH_MAX], c[PATH_MAX]; const char *q = ruta(p, b);
    REAL(int, "lstat", const char *, struct stat *);
    int r = real(q, s);
    if (r != 0 && (q = unidad_c(q, c)) != NULL) { r = real(q, s); if (r != 0) errno = ENOENT; }
    return r;
}

int access(const char *p, int m)
{
    char b[PATH_MAX], c[PATH_MAX]; const char *q = ruta(p, b);
    REAL(int, "access", const char *, int);
    if (direccion(p) != NULL) return 0;
    int r = real(q, m);
    if (r != 0 && (q = unidad_c(q, c)) != NULL) { r = real(q, m); if (r != 0) errno = ENOENT; }
    return r;
}

int open(const char *p, int f, ...)
{
    char b[PATH_MAX], c[PATH_MAX]; const char *q = ruta(p, b);
    va_list a; va_start(a, f); mode_t m = va_arg(a, mode_t); va_end(a);
    REAL(int, "open", const char *, int, ...);
    int r = real(q, f, m);
    if (r < 0 && !(f & O_CREAT) && (q = unidad_c(q, c)) != NULL) { r = real(q, f, m); if (r < 0) errno = ENOENT; }
    return r;
}

DIR *opendir(const char *p)
{
    char b[PATH_MAX], c[PATH_MAX]; const char *q = ruta(p, b);
    REAL(DIR *, "opendir", const char *);
    DIR *r = real(q);
    if (r == NULL && (q = unidad_c(q, c)) != NULL && (r = real(q)) == NULL) errno = ENOENT;
    return r;
}

int execve(const char *p, char *const argv[], char *const envp[])
{
    REAL(int, "execve", const char *, char *const *, char *const *);
    const char *d = direccion(p);
    if (d != NULL) {
        char *navegador[] = {"xdg-open", (char *) d, NULL};
        return execvpe("xdg-open", navegador, envp);
    }
    size_t n = 0, t = 1;
    while (argv[n] != NULL) t += strlen(argv[n++]) + 1;
    char *a[n + 1], b[t], *q = b;
    for (size_t i = 0; i < n; q += strlen(q) + 1, i++) {
        a[i] = strcpy(q, argv[i]);
        if (isalpha((unsigned char) q[0]) && q[1] == ':' && q[2] == '\\') ruta(q, q);
    }
    a[n] = NULL;
    return real(p, a, envp);
}

#define UNA_RUTA(tipo, nombre, ...) \
    char b[PATH_MAX]; REAL(tipo, #nombre, __VA_ARGS__)

int chdir(const char *p) { UNA_RUTA(int, chdir, const char *); return real(ruta(p, b)); }
int chmod(const char *p, mode_t m) { UNA_RUTA(int, chmod, const char *, mode_t); return real(ruta(p, b), m); }
int mkdir(const char *p, mode_t m) { UNA_RUTA(int, mkdir, const char *, mode_t); return real(ruta(p, b), m); }
int rmdir(const char *p) { UNA_RUTA(int, rmdir, const char *); return real(ruta(p, b)); }
int unlink(const char *p) { UNA_RUTA(int, unlink, const char *); return real(ruta(p, b)); }
char *realpath(const char *p, char *r) { UNA_RUTA(char *, realpath, const char *, char *); return real(ruta(p, b), r); }
ssize_t readlink(const char *p, char *r, size_t n) { UNA_RUTA(ssize_t, readlink, const char *, char *, size_t); return real(ruta(p, b), r, n); }
int utime(const char *p, const struct utimbuf *t) { UNA_RUTA(int, utime, const char *, const struct utimbuf *); return real(ruta(p, b), t); }
int utimes(const char *p, const struct timeval t[2]) { UNA_RUTA(int, utimes, const char *, const struct timeval *); return real(ruta(p, b), t); }

#define DOS_RUTAS(nombre) \
    int nombre(const char *de, const char *a) \
    { \
        char b1[PATH_MAX], b2[PATH_MAX]; \
        REAL(int, #nombre, const char *, const char *); \
        return real(ruta(de, b1), ruta(a, b2)); \
    }

DOS_RUTAS(rename)
DOS_RUTAS(link)
DOS_RUTAS(symlink)
