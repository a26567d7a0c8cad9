/* Stand-in for the Windows shell32 library, which Linux lacks: only SHGetFileInfo, the one call
 * that the launcher makes. Like the shell with SHGFI_USEFILEATTRIBUTES, it gives every file the
 * same generic icon, here a blank one (16 px for SHGFI_SMALLICON, else 32 px), made through
 * libgdiplus so that Mono's Icon.FromHandle takes the handle. */
#include <stdint.h>
#include <stddef.h>

typedef struct {
    void *hIcon;
    int iIcon;
    int dwAttributes;
    char *szDisplayName;
    char *szTypeName;
} SHFILEINFO;

typedef struct {
    uint32_t GdiplusVersion;
    void *DebugEventCallback;
    int SuppressBackgroundThread;
    int SuppressExternalCodecs;
} GdiplusStartupInput;

int GdiplusStartup(uintptr_t *token, const GdiplusStartupInput *input, void *output);
int GdipCreateBitmapFromScan0(int width, int height, int stride, int format, unsigned char *scan0, void **bitmap);
int GdipCreateHICONFromBitmap(void *bitmap, void **hicon);
int GdipDisposeImage(void *image);

#define SHGFI_SMALLICON 0x1
#define PIXEL_FORMAT_32BPP_ARGB 0x26200A
#define GDIPLUS_NOT_INITIALIZED 18

intptr_t SHGetFileInfo(const void *path, int attributes, SHFILEINFO *info, int size, int flags)
{
    int px = (flags & SHGFI_SMALLICON) ? 16 : 32;
    void *bitmap = NULL;
    int status = GdipCreateBitmapFromScan0(px, px, 0, PIXEL_FORMAT_32BPP_ARGB, NULL, &bitmap);
    if (status == GDIPLUS_NOT_INITIALIZED) {
        /* Nothing has started GDI+ in this process yet. */
        uintptr_t token;
        GdiplusStartupInput input = {1, NULL, 0, 0};
        GdiplusStartup(&token, &input, NULL);
        status = GdipCreateBitmapFromScan0(px, px, 0, PIXEL_FORMAT_32BPP_ARGB, NULL, &bitmap);
    }
    if (status != 0)
        return 0;
    status = GdipCreateHICONFromBitmap(bitmap, &info->hIcon);
    GdipDisposeImage(bitmap);
    return status == 0;
}
