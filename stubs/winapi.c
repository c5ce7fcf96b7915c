/* Stand-in for the Windows DLLs that the program calls (kernel32, user32, shell32, dwmapi and
 * rdtsc.dll), which these machines lack. Mono maps those names onto this library through the
 * dllmap entries in the program's .config. Only the called functions are here. Window and icon
 * calls belong to the host desktop and only answer; the disk, processor, counter and composition
 * calls do the real work. Builds on x86 and Arm. */
#include <stdint.h>
#include <string.h>
#include <time.h>
#include <sys/statvfs.h>
#if defined(__i386__) || defined(__x86_64__)
#include <cpuid.h>
#include <x86intrin.h>
#endif

int SetWindowPos(int hwnd, int insertAfter, int x, int y, int cx, int cy, int flags) { return 1; }

int DestroyIcon(void *icon) { return 1; }

/* No icons can be read from a Windows program here. */
void *ExtractIconA(void *instance, const char *file, int index) { return 0; }

/* A path that does not exist counts as its nearest existing parent, an empty one as the current
 * folder. */
int64_t GetDiskFreeSpaceExA(const char *path, int64_t *userFree, int64_t *total, int64_t *totalFree)
{
    char buffer[4096];
    struct statvfs info;
    strncpy(buffer, path && *path ? path : ".", sizeof buffer - 1);
    buffer[sizeof buffer - 1] = 0;
    while (statvfs(buffer, &info) != 0) {
        char *slash = strrchr(buffer, '/');
        if (!slash) { if (!strcmp(buffer, ".")) return 0; strcpy(buffer, "."); }
        else if (slash == buffer) { if (!buffer[1]) return 0; buffer[1] = 0; }
        else *slash = 0;
    }
    *userFree = (int64_t)info.f_bavail * info.f_frsize;
    *total = (int64_t)info.f_blocks * info.f_frsize;
    *totalFree = (int64_t)info.f_bfree * info.f_frsize;
    return 1;
}

/* Windows feature numbers: 3 MMX, 6 SSE, 7 3DNow!, 10 SSE2, 13 SSE3. */
int IsProcessorFeaturePresent(int feature)
{
#if defined(__i386__) || defined(__x86_64__)
    unsigned int a, b, c, d;
    __builtin_cpu_init();
    switch (feature) {
    case 3: return __builtin_cpu_supports("mmx") != 0;
    case 6: return __builtin_cpu_supports("sse") != 0;
    case 7: return __get_cpuid(0x80000001, &a, &b, &c, &d) && (d >> 31) & 1;
    case 10: return __builtin_cpu_supports("sse2") != 0;
    case 13: return __builtin_cpu_supports("sse3") != 0;
    }
#endif
    return 0;
}

/* The processor's time-stamp counter; a monotonic clock in nanoseconds where there is none. */
int64_t rdtsc2(void)
{
#if defined(__i386__) || defined(__x86_64__)
    return (int64_t)__rdtsc();
#else
    struct timespec now;
    clock_gettime(CLOCK_MONOTONIC, &now);
    return (int64_t)now.tv_sec * 1000000000 + now.tv_nsec;
#endif
}

static int composition = 1;

int DwmEnableComposition(int enable) { composition = enable != 0; return 0; }

int DwmIsCompositionEnabled(int *enabled) { *enabled = composition; return 0; }
