/* A stand-in for Windows' shell32.dll, which is not to be had off Windows: Mono finds it as
   libshell32.so beside the exe. It exports the one function that Form1 declares,
   ExtractIconExA, and hands back a blank 16x16 icon for each one asked. Under Mono an icon
   handle is a libgdiplus image, so the icons are made with libgdiplus. */
#include <stddef.h>

#define PixelFormat32bppARGB 0x26200A

int GdipCreateBitmapFromScan0(int width, int height, int stride, int format, unsigned char *scan0, void **bitmap);
int GdipCreateHICONFromBitmap(void *bitmap, void **hicon);
int GdipDisposeImage(void *image);

static void *blank_icon(void)
{
    void *bitmap = NULL, *icon = NULL;

    if (GdipCreateBitmapFromScan0(16, 16, 0, PixelFormat32bppARGB, NULL, &bitmap) == 0) {
        GdipCreateHICONFromBitmap(bitmap, &icon);
        GdipDisposeImage(bitmap);
    }
    return icon;
}

/* Only the small icons are handed back: Form1 asks for no large ones. */
unsigned int ExtractIconExA(const char *file, int index, void **large, void **small, unsigned int count)
{
    unsigned int given = 0;

    while (small != NULL && given < count && (small[given] = blank_icon()) != NULL)
        given++;
    return given;
}
