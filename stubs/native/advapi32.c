/*
 * Stand-in for the Windows advapi32.dll registry calls that ValraBex declares (RegOpenKeyExA,
 * RegEnumKeyA, RegEnumValueA, RegQueryInfoKeyA, RegCloseKey). Loaded into a Mono process, it
 * answers them from the same store Mono's Microsoft.Win32.Registry writes, through that class
 * itself (Mono's embedding API, exported by the mono executable), so keys and values written a
 * moment before, and not yet saved to disk by Mono, are listed too.
 * Built by gcc into libadvapi32.so beside the assemblies that call it.
 */
#include <mono/jit/jit.h>
#include <mono/metadata/appdomain.h>
#include <mono/metadata/object.h>
#include <stdint.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

#define ERROR_SUCCESS 0
#define ERROR_FILE_NOT_FOUND 2
#define ERROR_INVALID_HANDLE 6
#define ERROR_MORE_DATA 234
#define ERROR_NO_MORE_ITEMS 259
#define MAX_HANDLES 256

/* GC handles of the RegistryKey objects opened through RegOpenKeyExA; handle n is slot n - 1. */
static uint32_t handles[MAX_HANDLES];

static MonoClass *registry_key_class(void)
{
    return mono_class_from_name(mono_get_corlib(), "Microsoft.Win32", "RegistryKey");
}

/* Calls a RegistryKey method; NULL when it throws. */
static MonoObject *call(MonoObject *key, const char *method, int count, void **args)
{
    MonoObject *exception = NULL;
    MonoObject *result = mono_runtime_invoke(mono_class_get_method_from_name(registry_key_class(), method, count), key, args, &exception);
    return exception ? NULL : result;
}

/* The RegistryKey of a predefined root or of an opened key; NULL for an unknown handle. */
static MonoObject *key_of(int32_t hkey)
{
    const char *root = NULL;
    switch ((uint32_t)hkey) {
    case 0x80000000u: root = "ClassesRoot"; break;
    case 0x80000001u: root = "CurrentUser"; break;
    case 0x80000002u: root = "LocalMachine"; break;
    case 0x80000003u: root = "Users"; break;
    case 0x80000005u: root = "CurrentConfig"; break;
    case 0x80000006u: root = "DynData"; break;
    }
    if (root) {
        MonoClass *registry = mono_class_from_name(mono_get_corlib(), "Microsoft.Win32", "Registry");
        MonoClassField *field = mono_class_get_field_from_name(registry, root);
        MonoObject *key = NULL;
        if (field)
            mono_field_static_get_value(mono_class_vtable(mono_domain_get(), registry), field, &key);
        return key;
    }
    if (hkey < 1 || hkey > MAX_HANDLES || !handles[hkey - 1])
        return NULL;
    return mono_gchandle_get_target(handles[hkey - 1]);
}

static int by_name(const void *a, const void *b)
{
    return strcasecmp(*(char *const *)a, *(char *const *)b);
}

/* GetSubKeyNames or GetValueNames of a key as UTF-8 strings; returns the count, -1 for a bad handle. */
static int names_of(int32_t hkey, const char *method, char ***names)
{
    MonoObject *key = key_of(hkey);
    MonoArray *array;
    int count, i;
    *names = NULL;
    if (!key)
        return -1;
    array = (MonoArray *)call(key, method, 0, NULL);
    if (!array)
        return 0;
    count = (int)mono_array_length(array);
    *names = calloc(count + 1, sizeof(char *));
    for (i = 0; i < count; i++)
        (*names)[i] = mono_string_to_utf8(mono_array_get(array, MonoString *, i));
    /* Windows lists subkeys in name order. */
    if (strcmp(method, "GetSubKeyNames") == 0)
        qsort(*names, count, sizeof(char *), by_name);
    return count;
}

static void free_names(char **names, int count)
{
    for (int i = 0; i < count; i++)
        mono_free(names[i]);
    free(names);
}

int32_t RegOpenKeyExA(int32_t hKey, const char *lpSubKey, int32_t ulOptions, int32_t samDesired, int32_t *phkResult)
{
    MonoObject *parent = key_of(hKey), *key;
    void *args[1];
    (void)ulOptions; (void)samDesired;
    if (!parent)
        return ERROR_INVALID_HANDLE;
    args[0] = mono_string_new(mono_domain_get(), lpSubKey ? lpSubKey : "");
    key = call(parent, "OpenSubKey", 1, args);
    if (!key)
        return ERROR_FILE_NOT_FOUND;
    for (int i = 0; i < MAX_HANDLES; i++) {
        if (!handles[i]) {
            handles[i] = mono_gchandle_new(key, 0);
            *phkResult = i + 1;
            return ERROR_SUCCESS;
        }
    }
    return ERROR_INVALID_HANDLE;
}

int32_t RegCloseKey(int32_t hKey)
{
    if (hKey < 1 || hKey > MAX_HANDLES || !handles[hKey - 1])
        return ERROR_INVALID_HANDLE;
    call(mono_gchandle_get_target(handles[hKey - 1]), "Close", 0, NULL);
    mono_gchandle_free(handles[hKey - 1]);
    handles[hKey - 1] = 0;
    return ERROR_SUCCESS;
}

int32_t RegEnumKeyA(int32_t hKey, int32_t dwIndex, char *lpName, int32_t cbName)
{
    char **names;
    int count = names_of(hKey, "GetSubKeyNames", &names);
    int32_t result = ERROR_SUCCESS;
    if (count < 0)
        return ERROR_INVALID_HANDLE;
    if (dwIndex < 0 || dwIndex >= count)
        result = ERROR_NO_MORE_ITEMS;
    else if ((int32_t)strlen(names[dwIndex]) >= cbName)
        result = ERROR_MORE_DATA;
    else
        strcpy(lpName, names[dwIndex]);
    free_names(names, count);
    return result;
}

/* The length of a UTF-8 name in the UTF-16 characters of the caller's string. */
static int32_t characters(const char *name)
{
    int32_t count = 0;
    for (const unsigned char *p = (const unsigned char *)name; *p; p++)
        count += (*p & 0xC0) == 0x80 ? 0 : *p >= 0xF0 ? 2 : 1;
    return count;
}

/* Only the name is asked for by the callers: lpType, lpData and lpcbData come as 0. */
int32_t RegEnumValueA(int32_t hKey, int32_t dwIndex, char *lpValueName, int32_t *lpcbValueName, int32_t lpReserved, int32_t lpType, int32_t lpData, int32_t lpcbData)
{
    char **names;
    int count = names_of(hKey, "GetValueNames", &names);
    int32_t result = ERROR_SUCCESS;
    (void)lpReserved; (void)lpType; (void)lpData; (void)lpcbData;
    if (count < 0)
        return ERROR_INVALID_HANDLE;
    if (dwIndex < 0 || dwIndex >= count) {
        result = ERROR_NO_MORE_ITEMS;
    } else if ((int32_t)strlen(names[dwIndex]) >= *lpcbValueName) {
        result = ERROR_MORE_DATA;
    } else {
        strcpy(lpValueName, names[dwIndex]);
        *lpcbValueName = characters(names[dwIndex]);
    }
    free_names(names, count);
    return result;
}

static int32_t longest(char **names, int count)
{
    int32_t length = 0;
    for (int i = 0; i < count; i++)
        if ((int32_t)strlen(names[i]) > length)
            length = (int32_t)strlen(names[i]);
    return length;
}

int32_t RegQueryInfoKeyA(int32_t hKey, char *lpClass, int32_t *lpcbClass, int32_t lpReserved, int32_t *lpcSubKeys,
                         int32_t *lpcbMaxSubKeyLen, int32_t *lpcbMaxClassLen, int32_t *lpcValues, int32_t *lpcbMaxValueNameLen,
                         int32_t *lpcbMaxValueLen, int32_t *lpcbSecurityDescriptor, int64_t *lpftLastWriteTime)
{
    char **keys, **values;
    int key_count = names_of(hKey, "GetSubKeyNames", &keys), value_count;
    (void)lpReserved;
    if (key_count < 0)
        return ERROR_INVALID_HANDLE;
    value_count = names_of(hKey, "GetValueNames", &values);
    if (lpClass && lpcbClass && *lpcbClass > 0)
        lpClass[0] = '\0';
    if (lpcbClass) *lpcbClass = 0;
    if (lpcSubKeys) *lpcSubKeys = key_count;
    if (lpcbMaxSubKeyLen) *lpcbMaxSubKeyLen = longest(keys, key_count);
    if (lpcbMaxClassLen) *lpcbMaxClassLen = 0;
    if (lpcValues) *lpcValues = value_count;
    if (lpcbMaxValueNameLen) *lpcbMaxValueNameLen = longest(values, value_count);
    if (lpcbMaxValueLen) *lpcbMaxValueLen = 0;
    if (lpcbSecurityDescriptor) *lpcbSecurityDescriptor = 0;
    if (lpftLastWriteTime) *lpftLastWriteTime = 0;
    free_names(keys, key_count);
    free_names(values, value_count);
    return ERROR_SUCCESS;
}
