/* Stand-in for the Windows user32 library, which Linux lacks: only DestroyIcon, the one call that
 * the launcher makes. The icons come from the shell32 stand-in as libgdiplus images, so
 * destroying one disposes that image. */
int GdipDisposeImage(void *image);

int DestroyIcon(void *icon)
{
    return GdipDisposeImage(icon) == 0;
}
