/* Stand-in for the COM runtime (ole32.dll) as Mono calls it to create a [ComImport] coclass:
 * CoInitialize/CoInitializeEx/CoUninitialize succeed; CoCreateInstance asks the managed
 * stand-in servers for the class. The servers are the assemblies listed, ':'-separated, in
 * $CMM_COM_SERVERS, then the one in $BRIBEDOR_SERVER (what the registry does on Windows); a
 * server NAME.dll has a public static class NAME.Registry whose IntPtr Create(string clsid)
 * returns the IUnknown of a new object of its class with that CLSID, or IntPtr.Zero.
 * Unknown CLSID: REGDB_E_CLASSNOTREG. Reaches managed code through Mono's embedding API,
 * exported by the mono executable that loaded this library. */
#include <dlfcn.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

typedef struct { unsigned int d1; unsigned short d2, d3; unsigned char d4[8]; } GUID;
typedef struct IUnknown IUnknown;
struct IUnknownVtbl {
    int (*QueryInterface)(IUnknown *, const GUID *, void **);
    unsigned int (*AddRef)(IUnknown *);
    unsigned int (*Release)(IUnknown *);
};
struct IUnknown { struct IUnknownVtbl *vtbl; };

#define S_OK 0
#define E_POINTER ((int)0x80004003)
#define REGDB_E_CLASSNOTREG ((int)0x80040154)

int CoInitialize(void *reserved) { (void)reserved; return S_OK; }
int CoInitializeEx(void *reserved, unsigned int flags) { (void)reserved; (void)flags; return S_OK; }
void CoUninitialize(void) {}

static void *api(const char *name)
{
    static void *self;
    if (!self) self = dlopen(NULL, RTLD_NOW);
    return dlsym(self, name);
}

/* IUnknown of a new object of the managed class with this CLSID, from the first server that has it */
static void *create(const char *clsid)
{
    void *(*domain_get)(void) = api("mono_domain_get");
    void *(*assembly_open)(void *, const char *) = api("mono_domain_assembly_open");
    void *(*get_image)(void *) = api("mono_assembly_get_image");
    void *(*class_from_name)(void *, const char *, const char *) = api("mono_class_from_name");
    void *(*method_from_name)(void *, const char *, int) = api("mono_class_get_method_from_name");
    void *(*string_new)(void *, const char *) = api("mono_string_new");
    void *(*invoke)(void *, void *, void **, void **) = api("mono_runtime_invoke");
    void *(*unbox)(void *) = api("mono_object_unbox");
    const char *list = getenv("CMM_COM_SERVERS"), *bribedor = getenv("BRIBEDOR_SERVER");
    if (!domain_get) return NULL;
    void *domain = domain_get();
    char paths[4096], name[256];
    snprintf(paths, sizeof paths, "%s:%s", list ? list : "", bribedor ? bribedor : "");
    for (char *save = NULL, *path = strtok_r(paths, ":", &save); path; path = strtok_r(NULL, ":", &save)) {
        const char *base = strrchr(path, '/');
        snprintf(name, sizeof name, "%s", base ? base + 1 : path);
        char *dot = strrchr(name, '.');
        if (dot) *dot = 0;
        void *assembly = assembly_open(domain, path);
        void *klass = assembly ? class_from_name(get_image(assembly), name, "Registry") : NULL;
        void *method = klass ? method_from_name(klass, "Create", 1) : NULL;
        if (!method) continue;
        void *exc = NULL, *args[1] = { string_new(domain, clsid) };
        void *boxed = invoke(method, NULL, args, &exc);
        void *punk = (boxed && !exc) ? *(void **)unbox(boxed) : NULL;
        if (punk) return punk;
    }
    return NULL;
}

int CoCreateInstance(const GUID *clsid, void *outer, unsigned int context, const GUID *iid, void **ppv)
{
    (void)outer; (void)context;
    if (!ppv) return E_POINTER;
    *ppv = NULL;
    char text[40];
    snprintf(text, sizeof text, "%08x-%04hx-%04hx-%02x%02x-%02x%02x%02x%02x%02x%02x",
             clsid->d1, clsid->d2, clsid->d3, clsid->d4[0], clsid->d4[1], clsid->d4[2],
             clsid->d4[3], clsid->d4[4], clsid->d4[5], clsid->d4[6], clsid->d4[7]);
    IUnknown *punk = create(text);
    if (!punk) return REGDB_E_CLASSNOTREG;
    int hr = punk->vtbl->QueryInterface(punk, iid, ppv);
    punk->vtbl->Release(punk);
    return hr;
}
