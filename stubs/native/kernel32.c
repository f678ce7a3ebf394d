/* Stand-in for the three Windows kernel32.dll calls that 002_IntegrationSupportDotNet/src/UnsafeMethods.cs
   imports (LoadLibrary, GetProcAddress, FreeLibrary), over dlopen/dlsym/dlclose. Built as libkernel32.so,
   a name Mono probes for DllImport("kernel32.dll"); Mono on Linux looks up LoadLibrary without the A suffix. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdio.h>
#include <string.h>

/* "X.dll" is looked for as X.dll, then libX.so, first beside this file (the application's folder), then
   where dlopen looks. */
void *LoadLibrary(const char *name)
{
    char stem[512], path[1024], dir[1024] = "";
    Dl_info self;
    const char *slash;
    size_t n = strlen(name);
    void *h;
    if (n >= 4 && strcasecmp(name + n - 4, ".dll") == 0) n -= 4;
    snprintf(stem, sizeof stem, "%.*s", (int)n, name);
    if (!strchr(name, '/') && dladdr((void *)LoadLibrary, &self) && (slash = strrchr(self.dli_fname, '/')))
        snprintf(dir, sizeof dir, "%.*s", (int)(slash - self.dli_fname + 1), self.dli_fname);
    snprintf(path, sizeof path, "%s%s", dir, name);
    if ((h = dlopen(path, RTLD_NOW))) return h;
    snprintf(path, sizeof path, "%slib%s.so", dir, stem);
    if ((h = dlopen(path, RTLD_NOW))) return h;
    if (*dir && (h = dlopen(name, RTLD_NOW))) return h;
    snprintf(path, sizeof path, "lib%s.so", stem);
    if ((h = dlopen(path, RTLD_NOW))) return h;
    errno = 126; /* ERROR_MOD_NOT_FOUND */
    return NULL;
}

/* An ELF library cannot export a decorated stdcall name such as "_Name@12", so it is looked up as "Name". */
void *GetProcAddress(void *module, const char *name)
{
    char plain[512];
    const char *at = strrchr(name, '@');
    void *f = dlsym(module, name);
    if (!f && at && name[0] == '_') {
        snprintf(plain, sizeof plain, "%.*s", (int)(at - name - 1), name + 1);
        f = dlsym(module, plain);
    }
    if (!f) errno = 127; /* ERROR_PROC_NOT_FOUND */
    return f;
}

int FreeLibrary(void *module)
{
    if (dlclose(module) == 0) return 1;
    errno = 6; /* ERROR_INVALID_HANDLE */
    return 0;
}
