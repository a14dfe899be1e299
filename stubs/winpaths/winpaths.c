/* Stand-in for Windows' file-system path rules, for Fenbelia under Mono on Linux.
 * Preloaded (LD_PRELOAD) by run.sh, test.sh and .ci/run: it turns every '\' into '/' in the path arguments of
 * libc's file calls, so the paths that the program builds with "\" reach real files. Child processes inherit it. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <stdarg.h>
#include <stdio.h>
#include <string.h>
#include <sys/types.h>
#include <dirent.h>
#include <fcntl.h>
#include <stdlib.h>
#include <sys/stat.h>
#include <unistd.h>

static const char *fix(const char *p, char *buf)
{
    if (!p || !strchr(p, '\\') || strlen(p) >= 4096) return p;
    char *q = strcpy(buf, p);
    for (; *q; q++) if (*q == '\\') *q = '/';
    return buf;
}

#define REAL(name) static __typeof__(name) *real; if (!real) real = dlsym(RTLD_NEXT, #name)
#define WRAP1(ret, name, T1) ret name(const char *p, T1 a) { char b[4096]; REAL(name); return real(fix(p, b), a); }
#define WRAPAT(ret, name, T1, T2) ret name(int d, const char *p, T1 a, T2 c) { char b[4096]; REAL(name); return real(d, fix(p, b), a, c); }
#define WRAPPAIR(name) int name(const char *p, const char *n) { char b[4096], b2[4096]; REAL(name); return real(fix(p, b), fix(n, b2)); }

int open(const char *p, int f, ...) { char b[4096]; va_list v; va_start(v, f); int m = va_arg(v, int); va_end(v); REAL(open); return real(fix(p, b), f, m); }
int open64(const char *p, int f, ...) { char b[4096]; va_list v; va_start(v, f); int m = va_arg(v, int); va_end(v); REAL(open64); return real(fix(p, b), f, m); }
int openat(int d, const char *p, int f, ...) { char b[4096]; va_list v; va_start(v, f); int m = va_arg(v, int); va_end(v); REAL(openat); return real(d, fix(p, b), f, m); }
int openat64(int d, const char *p, int f, ...) { char b[4096]; va_list v; va_start(v, f); int m = va_arg(v, int); va_end(v); REAL(openat64); return real(d, fix(p, b), f, m); }
WRAP1(FILE *, fopen, const char *)
WRAP1(FILE *, fopen64, const char *)
WRAP1(int, stat, struct stat *)
WRAP1(int, lstat, struct stat *)
WRAP1(int, stat64, struct stat64 *)
WRAP1(int, lstat64, struct stat64 *)
WRAPAT(int, fstatat, struct stat *, int)
WRAPAT(int, fstatat64, struct stat64 *, int)
int __xstat(int v, const char *p, struct stat *s) { char b[4096]; REAL(__xstat); return real(v, fix(p, b), s); }
int __lxstat(int v, const char *p, struct stat *s) { char b[4096]; REAL(__lxstat); return real(v, fix(p, b), s); }
int __xstat64(int v, const char *p, struct stat64 *s) { char b[4096]; REAL(__xstat64); return real(v, fix(p, b), s); }
int __lxstat64(int v, const char *p, struct stat64 *s) { char b[4096]; REAL(__lxstat64); return real(v, fix(p, b), s); }
WRAP1(int, access, int)
WRAP1(int, mkdir, mode_t)
WRAP1(int, chmod, mode_t)
int rmdir(const char *p) { char b[4096]; REAL(rmdir); return real(fix(p, b)); }
int unlink(const char *p) { char b[4096]; REAL(unlink); return real(fix(p, b)); }
int chdir(const char *p) { char b[4096]; REAL(chdir); return real(fix(p, b)); }
DIR *opendir(const char *p) { char b[4096]; REAL(opendir); return real(fix(p, b)); }
WRAPPAIR(rename)
WRAPPAIR(link)
char *realpath(const char *p, char *r) { char b[4096]; REAL(realpath); return real(fix(p, b), r); }
WRAPAT(int, utimensat, const struct timespec *, int)
int statx(int d, const char *p, int f, unsigned int m, struct statx *s) { char b[4096]; REAL(statx); return real(d, fix(p, b), f, m, s); }
