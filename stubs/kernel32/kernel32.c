/* Stand-in for Windows' kernel32: the four functions that OpenCVUtility.vb declares, done with
   Linux's own calls. Mono finds it for "kernel32" as libkernel32.so on LD_LIBRARY_PATH. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <link.h>
#include <string.h>

void RtlMoveMemory(void *dest, const void *source, int count)
{
    memmove(dest, source, count);
}

void *LoadLibraryA(const char *name)
{
    return dlopen(name, RTLD_NOW);
}

int FreeLibrary(void *module)
{
    return dlclose(module) == 0;
}

/* Copies the module's path, cut to size - 1 characters, and returns its length. */
int GetModuleFileNameA(void *module, char *name, int size)
{
    struct link_map *map;
    if (size <= 0 || dlinfo(module, RTLD_DI_LINKMAP, &map) != 0)
        return 0;
    int length = strlen(map->l_name);
    if (length > size - 1)
        length = size - 1;
    memcpy(name, map->l_name, length);
    name[length] = '\0';
    return length;
}
