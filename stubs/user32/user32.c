/* Stand-in for user32.dll's GetDC and ReleaseDC (the add-in's and the updater's
 * Helper.GetDPI), which Mono lacks. Mono's System.Drawing (libgdiplus) takes a device context
 * for a GDI+ graphics handle: Graphics.FromHdc makes a new graphics on the same X window. So
 * GetDC hands back a libgdiplus graphics of the window (NULL: the screen's root window), and
 * DpiX is the screen's; ReleaseDC deletes it. Built with gcc by user32.targets into
 * libuser32.so; mapped by <dllmap dll="user32.dll" target="libuser32.so"/> in the declaring
 * assembly's .dll.config. */

typedef struct _XDisplay Display;
extern Display *XOpenDisplay (const char *name);
extern unsigned long XDefaultRootWindow (Display *display);

typedef struct { unsigned int version; void *callback; int suppressThread; int suppressCodecs; } StartupInput;
extern int GdiplusStartup (unsigned long *token, const StartupInput *input, void *output);
extern int GdipCreateFromXDrawable_linux (unsigned long drawable, Display *display, void **graphics);

void *GetDC (void *hwnd)
{
	static Display *display;
	StartupInput input = { 1, 0, 0, 0 };
	unsigned long token;
	void *graphics = 0;

	if (!display && !(display = XOpenDisplay (0)))
		return 0;
	/* Once only in libgdiplus: a no-op when System.Drawing has started it already. */
	GdiplusStartup (&token, &input, 0);
	if (GdipCreateFromXDrawable_linux (hwnd ? (unsigned long) hwnd : XDefaultRootWindow (display), display, &graphics) != 0)
		return 0;
	return graphics;
}

extern int GdipDeleteGraphics (void *graphics);

/* Frees the graphics that GetDC handed out; 1 when it was released, as user32 answers. */
int ReleaseDC (void *hwnd, void *hdc)
{
	return hdc && GdipDeleteGraphics (hdc) == 0;
}
