/* Stand-in for Windows' shell32.dll SHGetFileInfo, mapped by Mono's dllmap (BackupUtil.exe.config):
   gives every path a blank 16x16 icon, a handle made by libgdiplus as Bitmap.GetHicon() makes one,
   so that Icon.FromHandle accepts it. */
#include <dlfcn.h>
#include <stdint.h>
#include <string.h>

typedef struct {
    void *hIcon;
    intptr_t iIcon;
    uint32_t dwAttributes;
    char szDisplayName[260];
    char szTypeName[80];
} SHFILEINFO;

#define SHGFI_ICON 0x100
#define PixelFormat32bppARGB 0x26200A

intptr_t SHGetFileInfo(const char *path, uint32_t attributes, SHFILEINFO *info, uint32_t size, uint32_t flags)
{
    static int (*create_bitmap)(int, int, int, int, void *, void **);
    static int (*create_hicon)(void *, void **);
    static int (*dispose_image)(void *);
    void *bitmap = NULL, *icon = NULL;
    (void)path; (void)attributes; (void)size;
    if (!create_bitmap) {
        void *gdiplus = dlopen("libgdiplus.so.0", RTLD_NOW);
        if (!gdiplus) return 0;
        create_bitmap = (int (*)(int, int, int, int, void *, void **))dlsym(gdiplus, "GdipCreateBitmapFromScan0");
        create_hicon = (int (*)(void *, void **))dlsym(gdiplus, "GdipCreateHICONFromBitmap");
        dispose_image = (int (*)(void *))dlsym(gdiplus, "GdipDisposeImage");
    }
    if (!(flags & SHGFI_ICON)) return 1;
    if (create_bitmap(16, 16, 0, PixelFormat32bppARGB, NULL, &bitmap) != 0) return 0;
    if (create_hicon(bitmap, &icon) != 0) icon = NULL;
    dispose_image(bitmap);
    info->hIcon = icon;
    info->iIcon = 0;
    return icon != NULL;
}
