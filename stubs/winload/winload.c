/* Stand-in for the Windows loader calls of kernel32.dll (LoadLibrary, GetProcAddress,
 * FreeLibrary), which Mono does not have: they load a library the way Mono finds a DLL,
 * "NAME.DLL" as libNAME.so or libname.so (lower case) on LD_LIBRARY_PATH, through dlopen and
 * dlsym.  A program's .exe.config maps its kernel32.dll P/Invokes here. */
#include <dlfcn.h>
#include <stdio.h>
#include <string.h>
#include <strings.h>
#include <ctype.h>

void *LoadLibrary(const char *name)
{
    char base[256], path[300];
    const char *s = strrchr(name, '\\');
    void *h;
    snprintf(base, sizeof base, "%s", s ? s + 1 : name);
    size_t n = strlen(base);
    if (n > 4 && strcasecmp(base + n - 4, ".dll") == 0) base[n - 4] = 0;
    snprintf(path, sizeof path, "lib%s.so", base);
    if ((h = dlopen(path, RTLD_NOW)) != NULL) return h;
    for (char *p = base; *p; p++) *p = tolower((unsigned char)*p);
    snprintf(path, sizeof path, "lib%s.so", base);
    if ((h = dlopen(path, RTLD_NOW)) != NULL) return h;
    return dlopen(name, RTLD_NOW);
}

void *GetProcAddress(void *module, const char *proc)
{
    return module ? dlsym(module, proc) : NULL;
}

int FreeLibrary(void *module)
{
    return module && dlclose(module) == 0;
}
