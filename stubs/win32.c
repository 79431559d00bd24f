/* Stand-in for the few functions of the Windows DLLs user32.dll and gdi32.dll that
 * SetFormBitmap (frmMain, frmAbout) calls. Mono has no such DLLs; stubs/run builds this file
 * and maps both DLL names to it. Painting a layered window is Windows' work: nothing is drawn. */

/* From libgdiplus: under Mono, Bitmap.GetHbitmap hands out a GDI+ image clone. */
extern int GdipDisposeImage(void *image);

/* No GDI objects are kept per device context here, so there is no earlier one to hand back. */
void *SelectObject(void *hdc, void *object)
{
    (void)hdc;
    (void)object;
    return 0;
}

/* Frees the bitmap that GetHbitmap made, as DeleteObject does on Windows. */
int DeleteObject(void *object)
{
    return object != 0 && GdipDisposeImage(object) == 0;
}

/* Reports success, so the caller's frame counts as shown. */
int UpdateLayeredWindow(void *hwnd, void *hdcDst, void *pptDst, void *psize, void *hdcSrc,
                        void *pptSrc, int *crKey, void *pblend, int dwFlags)
{
    return 1;
}
