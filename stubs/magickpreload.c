/* Stand-in for the Windows loader's separation of native DLLs: an LD_PRELOAD library for
   running TT2112 under Mono. Magick.NET's Linux native library carries and exports its own
   GLib, cairo and fontconfig; loaded after libgdiplus (which uses the system GLib) it aborts
   the process. This constructor loads it first, from the folder this library lies in, with
   its own symbols kept to itself; Mono's later load of the same file reuses it. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <stdio.h>
#include <string.h>
#include <sys/utsname.h>

__attribute__((constructor)) static void magickpreload(void)
{
    Dl_info info;
    struct utsname u;
    char path[4096];
    char *slash;

    if (!dladdr((void *)magickpreload, &info) || uname(&u) != 0)
        return;
    snprintf(path, sizeof path, "%s", info.dli_fname);
    slash = strrchr(path, '/');
    if (!slash)
        return;
    snprintf(slash + 1, sizeof path - (slash + 1 - path), "libMagick.Native-Q8-%s.dll.so",
             strcmp(u.machine, "aarch64") == 0 ? "arm64" : "x64");
    if (!dlopen(path, RTLD_NOW | RTLD_LOCAL | RTLD_DEEPBIND))
        fprintf(stderr, "magickpreload: %s\n", dlerror());
}
