/* Stand-in for gdi32.dll: DeleteObject (winCode.vb) of the bitmap handles RalroMex gets from Bitmap.GetHbitmap.
   Under Mono such a handle is a copy of the bitmap that libgdiplus made for it (GdipCreateHBITMAPFromBitmap clones
   the image and marks it a memory bitmap), so deleting it disposes that image (GdipDisposeImage). The program keeps
   handles as 32-bit Integers; in a 64-bit process the full pointer is found again among the process's writable
   mappings as the one address with those low bits that holds such an image. Built as libgdi32.so beside RalroMex.exe. */
#include <dlfcn.h>
#include <stdint.h>
#include <stdio.h>

#define ImageTypeBitmap 1
#define ImageFormatMemoryBitmap 9 /* libgdiplus's MEMBMP, set on every GetHbitmap copy */

static int is_hbitmap(uintptr_t p)
{
    const int *image = (const int *)p;
    return image[0] == ImageTypeBitmap && image[1] == ImageFormatMemoryBitmap;
}

static void *resolve(int handle)
{
    uintptr_t low = (uint32_t)handle, found = 0;
    unsigned long long start, end;
    char perms[5], line[512];
    FILE *maps;
    if (sizeof(void *) == 4) return (void *)low;
    if (!(maps = fopen("/proc/self/maps", "r"))) return NULL;
    while (!found && fgets(line, sizeof line, maps))
    {
        if (sscanf(line, "%llx-%llx %4s", &start, &end, perms) != 3 || perms[0] != 'r' || perms[1] != 'w' || perms[3] != 'p') continue;
        for (unsigned long long high = start >> 32; high <= (end - 1) >> 32 && !found; high++)
        {
            uintptr_t p = (uintptr_t)(high << 32) | low;
            if (p >= start && p + 8 <= end && is_hbitmap(p)) found = p;
        }
    }
    fclose(maps);
    return (void *)found;
}

/* Nonzero when the handle was a bitmap and is freed, 0 otherwise (as GDI answers). */
int DeleteObject(int hObject)
{
    static int (*dispose)(void *);
    void *image = hObject ? resolve(hObject) : NULL;
    if (!image) return 0;
    if (!dispose)
    {
        void *gdiplus = dlopen("libgdiplus.so.0", RTLD_LAZY | RTLD_NOLOAD);
        if (!gdiplus) gdiplus = dlopen("libgdiplus.so", RTLD_LAZY | RTLD_NOLOAD);
        if (gdiplus) dispose = (int (*)(void *))dlsym(gdiplus, "GdipDisposeImage");
        if (!dispose) return 0;
    }
    return dispose(image) == 0;
}
