/* Stands in for ole32.dll, the Windows COM runtime: the four calls Mono makes to create a
 * [ComImport] class (CoInitialize(Ex), CoUninitialize, CoCreateInstance). The class comes from
 * a managed stand-in server whose assembly path is in the environment variable
 * BRIBEDOR_SERVER (set by ./run, the way the registry names a server): its static
 * BribeDorServer.Registry.Create(string clsid) returns the object's IUnknown, or zero for a
 * class it does not serve. The server is reached through Mono's embedding API, which the
 * mono executable exports. */
#include <dlfcn.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <stdint.h>

typedef int32_t HRESULT;
typedef struct { uint32_t d1; uint16_t d2, d3; uint8_t d4[8]; } GUID;
#define S_OK 0
#define E_POINTER ((HRESULT)0x80004003)
#define E_NOINTERFACE ((HRESULT)0x80004002)
#define REGDB_E_CLASSNOTREG ((HRESULT)0x80040154)

typedef void *(*domain_get_t)(void);
typedef void *(*assembly_open_t)(void *, const char *);
typedef void *(*get_image_t)(void *);
typedef void *(*class_from_name_t)(void *, const char *, const char *);
typedef void *(*method_from_name_t)(void *, const char *, int);
typedef void *(*string_new_t)(void *, const char *);
typedef void *(*runtime_invoke_t)(void *, void *, void **, void **);
typedef void *(*object_unbox_t)(void *);

static void *create_method;

HRESULT CoInitialize(void *reserved) { (void)reserved; return S_OK; }
HRESULT CoInitializeEx(void *reserved, uint32_t flags) { (void)reserved; (void)flags; return S_OK; }
void CoUninitialize(void) { }

static void *sym(const char *name)
{
	void *self = dlopen(NULL, RTLD_NOW);
	return self ? dlsym(self, name) : NULL;
}

/* Finds BribeDorServer.Registry.Create in the server assembly, once. */
static void *server_create(void)
{
	const char *path = getenv("BRIBEDOR_SERVER");
	void *domain, *assembly, *klass;
	if (create_method || !path)
		return create_method;
	domain = ((domain_get_t)sym("mono_domain_get"))();
	assembly = ((assembly_open_t)sym("mono_domain_assembly_open"))(domain, path);
	if (!assembly)
		return NULL;
	klass = ((class_from_name_t)sym("mono_class_from_name"))(
		((get_image_t)sym("mono_assembly_get_image"))(assembly), "BribeDorServer", "Registry");
	if (klass)
		create_method = ((method_from_name_t)sym("mono_class_get_method_from_name"))(klass, "Create", 1);
	return create_method;
}

HRESULT CoCreateInstance(const GUID *clsid, void *outer, uint32_t context, const GUID *iid, void **ppv)
{
	char text[40];
	void *method, *args[1], *exc = NULL, *boxed;
	void **unknown;
	HRESULT hr;
	(void)outer; (void)context;
	if (!ppv)
		return E_POINTER;
	*ppv = NULL;
	method = server_create();
	if (!method)
		return REGDB_E_CLASSNOTREG;
	snprintf(text, sizeof text, "%08X-%04X-%04X-%02X%02X-%02X%02X%02X%02X%02X%02X",
		clsid->d1, clsid->d2, clsid->d3, clsid->d4[0], clsid->d4[1], clsid->d4[2],
		clsid->d4[3], clsid->d4[4], clsid->d4[5], clsid->d4[6], clsid->d4[7]);
	args[0] = ((string_new_t)sym("mono_string_new"))(((domain_get_t)sym("mono_domain_get"))(), text);
	boxed = ((runtime_invoke_t)sym("mono_runtime_invoke"))(method, NULL, args, &exc);
	if (exc || !boxed)
		return REGDB_E_CLASSNOTREG;
	unknown = *(void ***)((object_unbox_t)sym("mono_object_unbox"))(boxed);
	if (!unknown)
		return REGDB_E_CLASSNOTREG;
	/* IUnknown vtable: QueryInterface, AddRef, Release. */
	hr = ((HRESULT (*)(void *, const GUID *, void **))(*(void ***)unknown)[0])(unknown, iid, ppv);
	((uint32_t (*)(void *))(*(void ***)unknown)[2])(unknown);
	return hr;
}
