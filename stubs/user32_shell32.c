/*
 * Stand-in for the Windows user32.dll and shell32.dll calls that Linux does not have, for the text program editor
 * (005_CYVILOR, TextProgramForm.vb), the event editor (014_SOLRELIX) and the program (009_VELNORIA). What each does here:
 *   LockWindowUpdate(hwnd)         - stops/starts window redrawing while the editor recolours text; returns nonzero (success).
 *   SendMessageA(hWnd, msg, w, l)  - used only for EM_GETLANGOPTIONS / EM_SETLANGOPTIONS (Rich Edit language options,
 *                                    turning off IMF_DUALFONT); Mono's RichTextBox has no such options, so it returns 0.
 *   PrintWindow(hwnd, hdc, flags)  - VELNORIA CreateBMPForm: copies a window into a bitmap; reads the window's pixels
 *                                    (hwnd is its X window id) with XGetImage and draws them at 0,0 into the hdc (on Mono
 *                                    the libgdiplus graphics that Graphics.GetHdc holds busy); returns nonzero on success.
 *   SHGetFileInfo(path, attr, psfi, cb, flags) - VELNORIA TableList (Help > Table list) asks for each file's shell icon;
 *                                    there is no shell: it gives one blank 16x16 icon for every file (on Mono an icon
 *                                    handle is a libgdiplus bitmap) and returns nonzero, so the file's row is listed.
 *   DestroyIcon(hIcon)             - TableList frees each file's icon handle; the one shared blank icon stays, returns nonzero.
 * Built by CYVILOR.vbproj as addins/libuser32_shell32.so; stubs/CYVILOR.dll.config maps user32.dll to it for CYVILOR.dll,
 * stubs/SOLRELIX.dll.config for SOLRELIX.dll, 009_VELNORIA/src/App.config (VELNORIA.exe.config) user32/shell32 for VELNORIA.exe.
 */
#include <dlfcn.h>
#include <X11/Xlib.h>
#include <X11/Xutil.h>

int LockWindowUpdate(int hwnd) { (void)hwnd; return 1; }
int SendMessageA(void *hWnd, int wMsg, int wParam, int lParam) { (void)hWnd; (void)wMsg; (void)wParam; (void)lParam; return 0; }

/* An entry of libgdiplus, which Mono's System.Drawing has already loaded. */
static void *gdip(const char *name) { return dlsym(dlopen("libgdiplus.so.0", RTLD_LAZY), name); }

int PrintWindow(void *hwnd, void *hdc, int flags)
{
    void *bmp, *again;
    int (*release)(void *, void *) = gdip("GdipReleaseDC"), (*get)(void *, void **) = gdip("GdipGetDC");
    int (*create)(int, int, int, int, void *, void **) = gdip("GdipCreateBitmapFromScan0");
    int (*draw)(void *, void *, int, int) = gdip("GdipDrawImageI"), (*dispose)(void *) = gdip("GdipDisposeImage");
    Display *d = XOpenDisplay(NULL);
    XWindowAttributes a;
    XImage *img = 0;
    int ok = 0;
    (void)flags;
    if (d && XGetWindowAttributes(d, (Window)hwnd, &a))
        img = XGetImage(d, (Window)hwnd, 0, 0, a.width, a.height, AllPlanes, ZPixmap);
    if (img && img->bits_per_pixel == 32 && release(hdc, hdc) == 0) {  /* the graphics is free to draw in */
        if (create(img->width, img->height, img->bytes_per_line, 0x22009 /* PixelFormat32bppRGB */, img->data, &bmp) == 0) {
            ok = draw(hdc, bmp, 0, 0) == 0;
            dispose(bmp);
        }
        get(hdc, &again);  /* busy again, so the caller's ReleaseHdc pairs */
    }
    if (img) XDestroyImage(img);
    if (d) XCloseDisplay(d);
    return ok;
}

void *SHGetFileInfo(const char *path, int attr, void **psfi, int cb, int flags)
{
    static void *blank;  /* GpBitmap*, the first field of SHFILEINFO is hIcon */
    (void)path; (void)attr; (void)cb; (void)flags;
    if (!blank) {
        int (*create)(int, int, int, int, void *, void **) = gdip("GdipCreateBitmapFromScan0");
        if (!create || create(16, 16, 0, 0x26200A /* PixelFormat32bppARGB */, 0, &blank) != 0) return 0;
    }
    psfi[0] = blank;
    return (void *)1;
}

int DestroyIcon(void *hIcon) { (void)hIcon; return 1; }
