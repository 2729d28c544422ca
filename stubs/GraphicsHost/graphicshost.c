/* Stand-in for the Windows graphics host (see the README): the gdi32, user32 and opengl32 wgl*
 * entry points that Xceed.Chart.GraphicsGL calls, for Mono on Linux. GL itself is Mesa's
 * (an EGL pbuffer per device context), GDI+ drawing is libgdiplus's.
 *
 * A device context (HDC) is a libgdiplus memory-bitmap Graphics, as System.Drawing under Mono
 * expects of Graphics.FromHdc; selecting a DIB section into it points that Graphics at the DIB's
 * GpBitmap, so GDI+ draws into the same bits that GL renders into. The DIB is the colour buffer
 * that GL and GDI share, as with Windows' generic OpenGL: at wglMakeCurrent, glFlush, glFinish,
 * SwapBuffers and release, the pixels GL changed go into the DIB and what GDI drew goes back
 * into GL. A "window" is off-screen: its DC works as a memory DC, SwapBuffers copies the frame
 * into it, and InvalidateRect sends WM_PAINT to its window procedure at once. */
#include <EGL/egl.h>
#include <EGL/eglext.h>
#include <fontconfig/fontconfig.h>
#include <ft2build.h>
#include FT_FREETYPE_H
#include <GL/gl.h>
#include <GL/glext.h>
#include <malloc.h>
#include <stdint.h>
#include <stdlib.h>
#include <string.h>

typedef void GpObj;
typedef struct { float x, y, w, h; } RectF;
typedef struct { uint32_t version; void *debugCallback; int suppressThread, suppressCodecs; } StartupInput;
int GdiplusStartup(uintptr_t *token, const StartupInput *in, void *out);
int GdipCreateBitmapFromScan0(int w, int h, int stride, int format, void *scan0, GpObj **bmp);
int GdipGetImageGraphicsContext(GpObj *image, GpObj **g);
int GdipCreateFromHDC(void *hdc, GpObj **g);
int GdipDeleteGraphics(GpObj *g);
int GdipDisposeImage(GpObj *image);
int GdipSetCompositingMode(GpObj *g, int mode);
int GdipSetInterpolationMode(GpObj *g, int mode);
int GdipDrawImageRectRectI(GpObj *g, GpObj *image, int dx, int dy, int dw, int dh, int sx, int sy,
	int sw, int sh, int unit, void *attr, void *cb, void *cbdata);
int GdipGetFamily(GpObj *font, GpObj **family);
int GdipGetFontStyle(GpObj *font, int *style);
int GdipGetFontSize(GpObj *font, float *size);
int GdipGetFontUnit(GpObj *font, int *unit);
int GdipGetEmHeight(GpObj *family, int style, uint16_t *v);
int GdipGetCellAscent(GpObj *family, int style, uint16_t *v);
int GdipGetCellDescent(GpObj *family, int style, uint16_t *v);
int GdipGetLineSpacing(GpObj *family, int style, uint16_t *v);
int GdipDeleteFontFamily(GpObj *family);
int GdipGetFamilyName(GpObj *family, uint16_t name[32], uint16_t language);
int GdipStringFormatGetGenericTypographic(GpObj **format);
int GdipCloneStringFormat(GpObj *format, GpObj **clone);
int GdipSetStringFormatFlags(GpObj *format, int flags);
int GdipMeasureString(GpObj *g, const uint16_t *s, int n, GpObj *font, const RectF *layout, GpObj *format,
	RectF *box, int *fitted, int *lines);

#define PixelFormat24bppRGB 0x21808 /* libgdiplus keeps it as 4-byte BGRX rows, as a 32-bit DIB */

typedef struct { uint8_t r, g, b, flags; } PalEntry;
typedef struct { uint16_t ver, n; PalEntry e[1]; } LogPalette;
typedef struct { uint32_t size; int32_t w, h; uint16_t planes, bits; } BitmapInfoHeader;
typedef struct { int32_t x, y; } Point;
typedef struct { int32_t cx, cy; } Size;
typedef struct { uint16_t first, second; int32_t amount; } KerningPair;
typedef struct {
	int32_t height, ascent, descent, internalLeading, externalLeading, aveCharWidth, maxCharWidth;
	int32_t weight, overhang, aspectX, aspectY;
	uint8_t firstChar, lastChar, defaultChar, breakChar, italic, underlined, struckOut, pitchAndFamily, charSet;
} TextMetric;
typedef struct {
	uint16_t nSize, nVersion; uint32_t dwFlags;
	uint8_t iPixelType, cColorBits, cRedBits, cRedShift, cGreenBits, cGreenShift, cBlueBits, cBlueShift;
	uint8_t cAlphaBits, cAlphaShift, cAccumBits, cAccumRedBits, cAccumGreenBits, cAccumBlueBits, cAccumAlphaBits;
	uint8_t cDepthBits, cStencilBits, cAuxBuffers, iLayerType, bReserved;
	uint32_t dwLayerMask, dwVisibleMask, dwDamageMask;
} PixelFormatDescriptor;
typedef int (*WndProc)(void *hwnd, unsigned msg, unsigned wparam, int lparam);
typedef struct { uint32_t style; WndProc proc; int32_t clsExtra, wndExtra; void *inst, *icon, *cursor, *brush; const char *menu, *name; } WndClass;

typedef struct Bmp { struct Bmp *next; int w, h, bottomUp; uint8_t *bits; GpObj *gp; } Bmp;
typedef struct Pal { struct Pal *next; int n; PalEntry e[256]; } Pal;
typedef struct { Bmp *bmp; Pal *pal; GpObj *font; Point vpOrg, winOrg; } DCState;
typedef struct Wnd Wnd;
typedef struct DC {
	struct DC *next;
	GpObj *g;                 /* the handle handed out: a libgdiplus Graphics */
	GpObj *stock;             /* the 1x1 bitmap a new memory DC holds */
	DCState s, saved[16];
	int nSaved, format;
	Wnd *wnd;
	EGLSurface surface; int sw, sh;
	uint32_t *shadow;         /* what GL held at the last exchange with the DIB */
} DC;
struct Wnd { Wnd *next; WndProc proc; Wnd *parent; int w, h, painting, nRetired; DC *dc; Bmp *retired[8]; };
typedef struct Ctx { struct Ctx *next; EGLContext ctx; EGLConfig config; } Ctx;
typedef struct { char name[64]; WndProc proc; } Class;

static Bmp *bitmaps; static Pal *palettes; static DC *dcs, *screenDC; static Wnd *windows; static Ctx *contexts;
static Class classes[16]; static int nClasses;
static GpObj *measureG, *measureBmp, *typographic;
static size_t imageOffset;        /* where a libgdiplus Graphics keeps its image */
static EGLDisplay display = EGL_NO_DISPLAY;
static __thread DC *currentDC;
static Wnd *capture;
static int cursor;

static DC *findDC(void *h) { DC *d = dcs; while (d && d->g != h) d = d->next; return d; }
static Bmp *findBmp(void *h) { Bmp *b = bitmaps; while (b && b != h) b = b->next; return b; }
static Pal *findPal(void *h) { Pal *p = palettes; while (p && p != h) p = p->next; return p; }
static Wnd *findWnd(void *h) { Wnd *w = windows; while (w && w != h) w = w->next; return w; }

/* libgdiplus is the one System.Drawing loaded; starting it again is a no-op there. The offset of
 * a Graphics' image is found once, by looking for a known bitmap in a Graphics made over it. */
static void init(void)
{
	uintptr_t token; StartupInput in = { 1, 0, 0, 0 }; static uint32_t pixel;
	if (measureG) return;
	GdiplusStartup(&token, &in, NULL);
	GdipCreateBitmapFromScan0(1, 1, 4, PixelFormat24bppRGB, &pixel, &measureBmp);
	GdipGetImageGraphicsContext(measureBmp, &measureG);
	for (imageOffset = 0; imageOffset + sizeof(void *) <= malloc_usable_size(measureG); imageOffset += sizeof(void *))
		if (*(void **)((char *)measureG + imageOffset) == measureBmp) break;
	GdipStringFormatGetGenericTypographic(&typographic);
	GdipCloneStringFormat(typographic, &typographic);
	GdipSetStringFormatFlags(typographic, 0x4000 | 0x0800 /* no clip, measure trailing spaces */);
}

static void pointImage(DC *d) { if (imageOffset < malloc_usable_size(d->g)) *(void **)((char *)d->g + imageOffset) = d->s.bmp ? d->s.bmp->gp : d->stock; }

static DC *newDC(void)
{
	static uint32_t pixel;
	DC *d = calloc(1, sizeof *d);
	init();
	GdipCreateBitmapFromScan0(1, 1, 4, PixelFormat24bppRGB, &pixel, &d->stock);
	GdipGetImageGraphicsContext(d->stock, &d->g);
	d->next = dcs; dcs = d;
	return d;
}

static Bmp *newBmp(int w, int h, int bottomUp)
{
	Bmp *b = calloc(1, sizeof *b);
	b->w = w < 1 ? 1 : w; b->h = h < 1 ? 1 : h; b->bottomUp = bottomUp;
	b->bits = calloc((size_t)b->w * b->h, 4);
	init();
	/* A bottom-up DIB is handed to libgdiplus from its top row with a negative stride. */
	GdipCreateBitmapFromScan0(b->w, b->h, bottomUp ? -4 * b->w : 4 * b->w, PixelFormat24bppRGB,
		bottomUp ? b->bits + (size_t)(b->h - 1) * 4 * b->w : b->bits, &b->gp);
	b->next = bitmaps; bitmaps = b;
	return b;
}

static void freeBmp(Bmp *b)
{
	Bmp **p = &bitmaps;
	while (*p != b) p = &(*p)->next;
	*p = b->next;
	GdipDisposeImage(b->gp);
	free(b->bits);
	free(b);
}

/* Row r (from the top) of the DIB; GL's row y of an h-row image is r = h - 1 - y. */
static uint32_t *row(Bmp *b, int r) { return (uint32_t *)b->bits + (size_t)(b->bottomUp ? b->h - 1 - r : r) * b->w; }

/* ---- OpenGL through EGL -------------------------------------------------------------- */

static EGLDisplay eglDisplay(void)
{
	if (display == EGL_NO_DISPLAY) {
		display = eglGetPlatformDisplay(EGL_PLATFORM_SURFACELESS_MESA, EGL_DEFAULT_DISPLAY, NULL);
		eglInitialize(display, NULL, NULL);
		eglBindAPI(EGL_OPENGL_API);
	}
	return display;
}

static EGLConfig configOf(int id)
{
	EGLint attr[] = { EGL_CONFIG_ID, id, EGL_NONE }, n = 0; EGLConfig c = NULL;
	eglChooseConfig(eglDisplay(), attr, &c, 1, &n);
	return n ? c : NULL;
}

static int attrib(EGLConfig c, EGLint a) { EGLint v = 0; eglGetConfigAttrib(display, c, a, &v); return v; }

/* GL's colour buffer, as bottom-up BGRA rows of w x h. */
static uint32_t *readGL(int w, int h)
{
	uint32_t *p = malloc((size_t)w * h * 4);
	GLint readBuffer, drawBuffer;
	glGetIntegerv(GL_READ_BUFFER, &readBuffer); glGetIntegerv(GL_DRAW_BUFFER, &drawBuffer);
	glPushClientAttrib(GL_CLIENT_PIXEL_STORE_BIT);
	glPixelStorei(GL_PACK_ALIGNMENT, 4); glPixelStorei(GL_PACK_ROW_LENGTH, 0);
	glPixelStorei(GL_PACK_SKIP_ROWS, 0); glPixelStorei(GL_PACK_SKIP_PIXELS, 0);
	glReadBuffer(drawBuffer);
	glReadPixels(0, 0, w, h, GL_BGRA, GL_UNSIGNED_BYTE, p);
	glReadBuffer(readBuffer);
	glPopClientAttrib();
	return p;
}

/* Writes the colour (not alpha) of bottom-up BGRA rows into GL's colour buffer, leaving GL's
 * state as it was. */
static void drawGL(const uint32_t *p, int w, int h)
{
	static void (*windowPos)(GLint, GLint);
	if (!windowPos) windowPos = (void (*)(GLint, GLint))eglGetProcAddress("glWindowPos2i");
	glPushAttrib(GL_ALL_ATTRIB_BITS);
	glPushClientAttrib(GL_CLIENT_PIXEL_STORE_BIT);
	glDisable(GL_DEPTH_TEST); glDisable(GL_BLEND); glDisable(GL_TEXTURE_2D); glDisable(GL_ALPHA_TEST);
	glDisable(GL_STENCIL_TEST); glDisable(GL_SCISSOR_TEST); glDisable(GL_LIGHTING); glDisable(GL_FOG);
	glDisable(GL_COLOR_LOGIC_OP); glDisable(GL_DITHER);
	glColorMask(GL_TRUE, GL_TRUE, GL_TRUE, GL_FALSE);
	glPixelZoom(1, 1);
	glPixelStorei(GL_UNPACK_ALIGNMENT, 4); glPixelStorei(GL_UNPACK_ROW_LENGTH, 0);
	glPixelStorei(GL_UNPACK_SKIP_ROWS, 0); glPixelStorei(GL_UNPACK_SKIP_PIXELS, 0);
	windowPos(0, 0);
	glDrawPixels(w, h, GL_BGRA, GL_UNSIGNED_BYTE, p);
	glPopClientAttrib();
	glPopAttrib();
}

/* The DIB and GL's buffer become one again: what GL changed since the last exchange goes into
 * the DIB, then what GDI drew into the DIB meanwhile goes into GL. */
static void exchange(DC *d)
{
	Bmp *b = d->s.bmp;
	int w = d->sw, h = d->sh, x, y, gdiDrew = 0;
	uint32_t *gl, *dib;
	if (!b || b->w < w || b->h < h) return;
	gl = readGL(w, h);
	if (!d->shadow) { d->shadow = gl; gl = malloc((size_t)w * h * 4); memcpy(gl, d->shadow, (size_t)w * h * 4); }
	for (y = 0; y < h; y++) {
		dib = row(b, h - 1 - y);
		for (x = 0; x < w; x++) {
			uint32_t *g = gl + (size_t)y * w + x, *s = d->shadow + (size_t)y * w + x;
			if (*g != *s) dib[x] = *g;
			else if ((dib[x] ^ *g) & 0xFFFFFF) gdiDrew = 1;
			*s = (dib[x] & 0xFFFFFF) | (*g & 0xFF000000);
		}
	}
	if (gdiDrew) drawGL(d->shadow, w, h);
	free(gl);
}

/* A window's frame replaces its client area. */
static void present(DC *d)
{
	int y, w = d->sw, h = d->sh;
	uint32_t *gl;
	if (!d->s.bmp || d->s.bmp->w < w || d->s.bmp->h < h) return;
	glFinish();
	gl = readGL(w, h);
	for (y = 0; y < h; y++) memcpy(row(d->s.bmp, h - 1 - y), gl + (size_t)y * w, (size_t)w * 4);
	free(gl);
}

/* glFlush and glFinish of opengl32: with the generic implementation they put the picture into
 * the bitmap, where GDI may draw next. */
void GraphicsHost_glFlush(void) { glFlush(); if (currentDC && !currentDC->wnd) exchange(currentDC); }
void GraphicsHost_glFinish(void) { glFinish(); if (currentDC && !currentDC->wnd) exchange(currentDC); }

static void release(void)
{
	DC *d = currentDC;
	if (!d) return;
	if (!d->wnd) GraphicsHost_glFinish();
	eglMakeCurrent(display, EGL_NO_SURFACE, EGL_NO_SURFACE, EGL_NO_CONTEXT);
	currentDC = NULL;
}

int wglMakeCurrent(void *hdc, void *hglrc)
{
	DC *d = findDC(hdc);
	Ctx *c = hglrc;
	int w, h;
	release();
	if (!d || !c) return hglrc == NULL;
	w = d->wnd ? d->wnd->w : d->s.bmp ? d->s.bmp->w : 1;
	h = d->wnd ? d->wnd->h : d->s.bmp ? d->s.bmp->h : 1;
	if (d->surface && (d->sw != w || d->sh != h)) {
		eglDestroySurface(display, d->surface);
		d->surface = NULL;
		free(d->shadow); d->shadow = NULL;
	}
	if (!d->surface) {
		EGLint attr[] = { EGL_WIDTH, w, EGL_HEIGHT, h, EGL_NONE };
		d->surface = eglCreatePbufferSurface(display, c->config, attr);
		d->sw = w; d->sh = h;
	}
	if (!eglMakeCurrent(display, d->surface, d->surface, c->ctx)) return 0;
	currentDC = d;
	if (!d->wnd) exchange(d);
	return 1;
}

void *wglCreateContext(void *hdc)
{
	DC *d = findDC(hdc);
	EGLConfig config = d ? configOf(d->format) : NULL;
	Ctx *c;
	if (!config) return NULL;
	c = calloc(1, sizeof *c);
	c->config = config;
	c->ctx = eglCreateContext(display, config, EGL_NO_CONTEXT, NULL);
	if (c->ctx == EGL_NO_CONTEXT) { free(c); return NULL; }
	c->next = contexts; contexts = c;
	return c;
}

int wglDeleteContext(void *hglrc)
{
	Ctx **p = &contexts, *c = hglrc;
	while (*p && *p != c) p = &(*p)->next;
	if (!*p) return 0;
	if (eglGetCurrentContext() == c->ctx) release();
	*p = c->next;
	eglDestroyContext(display, c->ctx);
	free(c);
	return 1;
}

int SwapBuffers(void *hdc)
{
	DC *d = findDC(hdc);
	if (!d || d != currentDC) return 0;
	if (d->wnd) present(d); else GraphicsHost_glFinish();
	return 1;
}

/* Pixel formats are Mesa's EGL configs, numbered by their config ID. */
int ChoosePixelFormat(void *hdc, const PixelFormatDescriptor *pfd)
{
	EGLint attr[] = { EGL_SURFACE_TYPE, EGL_PBUFFER_BIT, EGL_RENDERABLE_TYPE, EGL_OPENGL_BIT,
		EGL_RED_SIZE, 8, EGL_GREEN_SIZE, 8, EGL_BLUE_SIZE, 8, EGL_NONE }, n = 0, i;
	EGLConfig all[256];
	int best = 0, bestScore = -1;
	eglChooseConfig(eglDisplay(), attr, all, 256, &n);
	for (i = 0; i < n; i++) {
		int depth = attrib(all[i], EGL_DEPTH_SIZE), score;
		if (attrib(all[i], EGL_RED_SIZE) != 8 || attrib(all[i], EGL_ALPHA_SIZE) != (pfd->cAlphaBits ? 8 : 0)
			|| (attrib(all[i], EGL_STENCIL_SIZE) != 0) != (pfd->cStencilBits != 0))
			continue;
		score = depth == pfd->cDepthBits ? 100 : depth < pfd->cDepthBits ? 50 + depth : 50 - depth;
		if (score > bestScore) { bestScore = score; best = attrib(all[i], EGL_CONFIG_ID); }
	}
	return best;
}

int SetPixelFormat(void *hdc, int format, const PixelFormatDescriptor *pfd)
{
	DC *d = findDC(hdc);
	if (!d || !configOf(format)) return 0;
	d->format = format;
	return 1;
}

int DescribePixelFormat(void *hdc, int format, unsigned size, PixelFormatDescriptor *pfd)
{
	DC *d = findDC(hdc);
	EGLConfig c = configOf(format);
	EGLint n = 0;
	eglGetConfigs(display, NULL, 0, &n);
	if (!d || !c) return 0;
	if (pfd && size >= sizeof *pfd) {
		memset(pfd, 0, sizeof *pfd);
		pfd->nSize = sizeof *pfd; pfd->nVersion = 1;
		/* PFD_SUPPORT_OPENGL | GENERIC_FORMAT, and DRAW_TO_WINDOW | DOUBLEBUFFER for a window,
		   DRAW_TO_BITMAP | SUPPORT_GDI for a memory DC */
		pfd->dwFlags = 0x20 | 0x40 | (d->wnd ? 0x04 | 0x01 : 0x08 | 0x10);
		pfd->cRedBits = pfd->cGreenBits = pfd->cBlueBits = 8;
		pfd->cRedShift = 16; pfd->cGreenShift = 8;
		pfd->cAlphaBits = attrib(c, EGL_ALPHA_SIZE); pfd->cAlphaShift = pfd->cAlphaBits ? 24 : 0;
		pfd->cColorBits = 24 + pfd->cAlphaBits;
		pfd->cDepthBits = attrib(c, EGL_DEPTH_SIZE);
		pfd->cStencilBits = attrib(c, EGL_STENCIL_SIZE);
	}
	return n;
}

/* ---- GDI ----------------------------------------------------------------------------- */

/* The screen: 1280 x 1024 with 32 bits per pixel at 96 dpi. */
int GetDeviceCaps(void *hdc, int index)
{
	switch (index) {
	case 8: return 1280;      /* HORZRES */
	case 10: return 1024;     /* VERTRES */
	case 12: return 32;       /* BITSPIXEL */
	case 88: case 90: return 96; /* LOGPIXELSX/Y */
	default: return 0;
	}
}

void *CreateCompatibleDC(void *hdc) { return newDC()->g; }

int DeleteDC(void *hdc)
{
	DC **p = &dcs, *d = findDC(hdc);
	if (!d || d == screenDC) return 0;
	if (d == currentDC) release();
	if (d->surface) eglDestroySurface(display, d->surface);
	free(d->shadow);
	d->s.bmp = NULL; pointImage(d);
	GdipDeleteGraphics(d->g);
	GdipDisposeImage(d->stock);
	while (*p != d) p = &(*p)->next;
	*p = d->next;
	free(d);
	return 1;
}

/* The pixels are always kept as 4-byte BGRX rows, whatever the depth asked; the orientation is
 * the one asked (bottom-up for a positive height). */
void *CreateDIBSection(void *hdc, const BitmapInfoHeader *bmi, unsigned usage, void **bits, void *section, unsigned offset)
{
	Bmp *b;
	if (!bmi || bmi->w <= 0 || bmi->h == 0) return NULL;
	b = newBmp(bmi->w, bmi->h < 0 ? -bmi->h : bmi->h, bmi->h > 0);
	if (bits) *bits = b->bits;
	return b;
}

/* A DC that is not ours (Graphics.GetHdc()) keeps the font selected into it here. */
static struct { void *hdc; GpObj *font; } foreignFonts[64];
static int nextForeign;

static void *selectForeignFont(void *hdc, GpObj *font)
{
	int i;
	void *old;
	for (i = 0; i < 64 && foreignFonts[i].hdc != hdc; i++);
	if (i == 64) { i = nextForeign; nextForeign = (nextForeign + 1) % 64; foreignFonts[i].hdc = hdc; foreignFonts[i].font = NULL; }
	old = foreignFonts[i].font;
	foreignFonts[i].font = font;
	return old;
}

void *SelectObject(void *hdc, void *h)
{
	DC *d = findDC(hdc);
	void *old;
	if (!h) return NULL;
	if (!d) return selectForeignFont(hdc, h);
	if (findBmp(h)) {
		old = d->s.bmp ? (void *)d->s.bmp : d->stock;
		d->s.bmp = h;
		pointImage(d);
		return old;
	}
	if (h == d->stock) { old = d->s.bmp; d->s.bmp = NULL; pointImage(d); return old; }
	/* Anything else is a font: Font.ToHfont() under Mono is the libgdiplus font. */
	old = d->s.font;
	d->s.font = h;
	return old;
}

/* Only what this stand-in made is freed; a font belongs to its System.Drawing.Font. */
int DeleteObject(void *h)
{
	Bmp *b = findBmp(h);
	Pal *p = findPal(h);
	DC *d;
	if (b) {
		int i;
		for (d = dcs; d; d = d->next) if (d->s.bmp == b) return 0;
		for (d = dcs; d; d = d->next) for (i = 0; i < d->nSaved; i++) if (d->saved[i].bmp == b) d->saved[i].bmp = NULL;
		freeBmp(b);
	} else if (p) {
		Pal **q = &palettes;
		while (*q != p) q = &(*q)->next;
		*q = p->next;
		free(p);
	}
	return 1;
}

int SaveDC(void *hdc)
{
	DC *d = findDC(hdc);
	if (!d || d->nSaved == 16) return 0;
	d->saved[d->nSaved++] = d->s;
	return d->nSaved;
}

int RestoreDC(void *hdc, int n)
{
	DC *d = findDC(hdc);
	if (!d) return 0;
	if (n < 0) n += d->nSaved + 1;
	if (n < 1 || n > d->nSaved) return 0;
	d->s = d->saved[n - 1];
	d->nSaved = n - 1;
	pointImage(d);
	return 1;
}

int SetViewportOrgEx(void *hdc, int x, int y, Point *old)
{
	DC *d = findDC(hdc);
	if (!d) return 0;
	if (old) *old = d->s.vpOrg;
	d->s.vpOrg.x = x; d->s.vpOrg.y = y;
	return 1;
}

int SetWindowOrgEx(void *hdc, int x, int y, Point *old)
{
	DC *d = findDC(hdc);
	if (!d) return 0;
	if (old) *old = d->s.winOrg;
	d->s.winOrg.x = x; d->s.winOrg.y = y;
	return 1;
}

static void toDevice(DC *d, int *x, int *y) { *x += d->s.vpOrg.x - d->s.winOrg.x; *y += d->s.vpOrg.y - d->s.winOrg.y; }

uint32_t GetPixel(void *hdc, int x, int y)
{
	DC *d = findDC(hdc);
	uint32_t c;
	if (!d || !d->s.bmp) return 0xFFFFFFFF;
	toDevice(d, &x, &y);
	if (x < 0 || y < 0 || x >= d->s.bmp->w || y >= d->s.bmp->h) return 0xFFFFFFFF;
	c = row(d->s.bmp, y)[x];
	return (c >> 16 & 0xFF) | (c & 0xFF00) | (c & 0xFF) << 16;
}

/* SRCCOPY (the one raster operation the library uses) from a memory DC's bitmap, into another
 * memory DC or into a libgdiplus Graphics (Graphics.GetHdc()). */
int BitBlt(void *hdcDest, int x, int y, int w, int h, void *hdcSrc, int sx, int sy, uint32_t rop)
{
	DC *src = findDC(hdcSrc), *dst = findDC(hdcDest);
	Bmp *sb = src ? src->s.bmp : NULL;
	if (!sb || rop != 0x00CC0020) return 0;
	toDevice(src, &sx, &sy);
	if (dst) {
		Bmp *db = dst->s.bmp;
		int r;
		if (!db) return 0;
		toDevice(dst, &x, &y);
		if (sx < 0) { x -= sx; w += sx; sx = 0; }
		if (sy < 0) { y -= sy; h += sy; sy = 0; }
		if (x < 0) { sx -= x; w += x; x = 0; }
		if (y < 0) { sy -= y; h += y; y = 0; }
		w = w < sb->w - sx ? w : sb->w - sx; w = w < db->w - x ? w : db->w - x;
		h = h < sb->h - sy ? h : sb->h - sy; h = h < db->h - y ? h : db->h - y;
		for (r = 0; r < h; r++) memmove(row(db, y + r) + x, row(sb, sy + r) + sx, (size_t)w * 4);
	} else {
		GpObj *g;
		if (GdipCreateFromHDC(hdcDest, &g) != 0) return 0;
		GdipSetCompositingMode(g, 1 /* SourceCopy */);
		GdipSetInterpolationMode(g, 5 /* NearestNeighbor */);
		GdipDrawImageRectRectI(g, sb->gp, x, y, w, h, sx, sy, w, h, 2 /* UnitPixel */, NULL, NULL, NULL);
		GdipDeleteGraphics(g);
	}
	return 1;
}

/* ---- Palettes (kept and answered; drawing is always true colour) ---------------------- */

void *CreatePalette(const LogPalette *lp)
{
	Pal *p = calloc(1, sizeof *p);
	p->n = lp->n > 256 ? 256 : lp->n;
	memcpy(p->e, lp->e, p->n * sizeof(PalEntry));
	p->next = palettes; palettes = p;
	return p;
}

unsigned GetPaletteEntries(void *hpal, unsigned start, unsigned n, PalEntry *out)
{
	Pal *p = findPal(hpal);
	if (!p || start >= (unsigned)p->n) return 0;
	if (n > p->n - start) n = p->n - start;
	if (out) memcpy(out, p->e + start, n * sizeof *out);
	return n;
}

void *SelectPalette(void *hdc, void *hpal, int background)
{
	DC *d = findDC(hdc);
	void *old;
	if (!d || !findPal(hpal)) return NULL;
	old = d->s.pal;
	d->s.pal = hpal;
	return old;
}

unsigned RealizePalette(void *hdc)
{
	DC *d = findDC(hdc);
	return d && d->s.pal ? d->s.pal->n : 0;
}

unsigned SetDIBColorTable(void *hdc, unsigned start, unsigned n, const uint8_t *rgbQuads)
{
	DC *d = findDC(hdc);
	if (!d || !d->s.bmp || start >= 256) return 0;
	return n > 256 - start ? 256 - start : n;
}

/* ---- Text: the font selected into the DC, measured by libgdiplus ---------------------- */

static GpObj *selectedFont(void *hdc)
{
	DC *d = findDC(hdc);
	int i;
	if (d) return d->s.font;
	for (i = 0; i < 64; i++) if (foreignFonts[i].hdc == hdc) return foreignFonts[i].font;
	return NULL;
}

static float measure(GpObj *font, const uint16_t *s, int n)
{
	RectF layout = { 0, 0, 1e6f, 1e6f }, box = { 0 };
	if (n <= 0) return 0;
	GdipMeasureString(measureG, s, n, font, &layout, typographic, &box, NULL, NULL);
	return box.w;
}

/* The em size in pixels at 96 dpi. */
static float emPixels(GpObj *font)
{
	float size = 0; int unit = 3;
	GdipGetFontSize(font, &size); GdipGetFontUnit(font, &unit);
	switch (unit) {
	case 3: return size * 96 / 72;      /* Point */
	case 4: return size * 96;           /* Inch */
	case 5: return size * 96 / 300;     /* Document */
	case 6: return size * 96 / 25.4f;   /* Millimeter */
	default: return size;               /* World, Display, Pixel */
	}
}

/* Ascent and descent in pixels, from the family's design metrics. */
static void cell(GpObj *font, int *style, float *px, uint16_t m[4])
{
	GpObj *family = NULL;
	m[0] = 1; m[1] = m[2] = m[3] = 0;
	GdipGetFontStyle(font, style);
	GdipGetFamily(font, &family);
	GdipGetEmHeight(family, *style, &m[0]); GdipGetCellAscent(family, *style, &m[1]);
	GdipGetCellDescent(family, *style, &m[2]); GdipGetLineSpacing(family, *style, &m[3]);
	GdipDeleteFontFamily(family);
	*px = emPixels(font);
}

int GetTextMetricsA(void *hdc, TextMetric *tm)
{
	GpObj *font = selectedFont(hdc);
	int style = 0, c;
	uint16_t m[4], ch;
	float px, w;
	if (!font || !tm) return 0;
	init();
	cell(font, &style, &px, m);
	memset(tm, 0, sizeof *tm);
	tm->ascent = (int)(px * m[1] / m[0] + 0.5f);
	tm->descent = (int)(px * m[2] / m[0] + 0.5f);
	tm->height = tm->ascent + tm->descent;
	tm->internalLeading = tm->height - (int)(px + 0.5f);
	tm->externalLeading = (int)(px * m[3] / m[0] + 0.5f) - tm->height;
	if (tm->externalLeading < 0) tm->externalLeading = 0;
	ch = 'x'; tm->aveCharWidth = (int)(measure(font, &ch, 1) + 0.5f);
	for (c = 32; c < 127; c++) {
		ch = c; w = measure(font, &ch, 1);
		if (w > tm->maxCharWidth) tm->maxCharWidth = (int)(w + 0.5f);
	}
	tm->weight = style & 1 ? 700 : 400;
	tm->aspectX = tm->aspectY = 96;
	tm->firstChar = 0x1E; tm->lastChar = 0xFF; tm->defaultChar = 0x1F; tm->breakChar = 0x20;
	tm->italic = style & 2 ? 1 : 0; tm->underlined = style & 4 ? 1 : 0; tm->struckOut = style & 8 ? 1 : 0;
	tm->pitchAndFamily = 0x07; /* variable pitch, vector, TrueType */
	return 1;
}

int GetTextExtentPoint32W(void *hdc, const uint16_t *s, int n, Size *size)
{
	GpObj *font = selectedFont(hdc);
	int style;
	uint16_t m[4];
	float px;
	if (!font || !size) return 0;
	init();
	cell(font, &style, &px, m);
	size->cx = (int)(measure(font, s, n) + 0.5f);
	size->cy = (int)(px * m[1] / m[0] + 0.5f) + (int)(px * m[2] / m[0] + 0.5f);
	return 1;
}

/* The kerning pairs of the font's file (found by fontconfig, read by FreeType) among the
 * characters 0x20-0xFF, at the font's size in pixels. */
unsigned GetKerningPairsA(void *hdc, unsigned n, KerningPair *pairs)
{
	GpObj *font = selectedFont(hdc), *family = NULL;
	uint16_t name[32] = { 0 };
	char utf8[96], *o = utf8;
	int style = 0, i;
	unsigned count = 0, a, b;
	FcPattern *pattern, *match;
	FcResult result;
	FcChar8 *file;
	FT_Library library;
	FT_Face face;
	FT_Vector kern;
	FT_UInt index[0xE0];
	if (!font) return 0;
	GdipGetFontStyle(font, &style);
	GdipGetFamily(font, &family);
	GdipGetFamilyName(family, name, 0);
	GdipDeleteFontFamily(family);
	for (i = 0; i < 32 && name[i]; i++) o += FcUcs4ToUtf8(name[i], (FcChar8 *)o);
	*o = 0;
	pattern = FcPatternBuild(NULL, FC_FAMILY, FcTypeString, utf8, FC_WEIGHT, FcTypeInteger, style & 1 ? FC_WEIGHT_BOLD : FC_WEIGHT_REGULAR,
		FC_SLANT, FcTypeInteger, style & 2 ? FC_SLANT_ITALIC : FC_SLANT_ROMAN, (char *)NULL);
	FcConfigSubstitute(NULL, pattern, FcMatchPattern);
	FcDefaultSubstitute(pattern);
	match = FcFontMatch(NULL, pattern, &result);
	FcPatternDestroy(pattern);
	if (!match) return 0;
	if (FcPatternGetString(match, FC_FILE, 0, &file) == FcResultMatch && !FT_Init_FreeType(&library)) {
		if (!FT_New_Face(library, (const char *)file, 0, &face)) {
			FT_Set_Pixel_Sizes(face, 0, (int)(emPixels(font) + 0.5f));
			for (a = 0x20; a <= 0xFF; a++) index[a - 0x20] = FT_Get_Char_Index(face, a);
			for (a = 0x20; a <= 0xFF && FT_HAS_KERNING(face); a++)
				for (b = 0x20; b <= 0xFF; b++) {
					FT_Get_Kerning(face, index[a - 0x20], index[b - 0x20], FT_KERNING_DEFAULT, &kern);
					if (kern.x >> 6 == 0) continue;
					if (pairs && count < n) { pairs[count].first = a; pairs[count].second = b; pairs[count].amount = kern.x >> 6; }
					count++;
				}
			FT_Done_Face(face);
		}
		FT_Done_FreeType(library);
	}
	FcPatternDestroy(match);
	return pairs && count > n ? n : count;
}

/* ---- user32: off-screen windows ------------------------------------------------------ */

uint16_t RegisterClassA(const WndClass *wc)
{
	if (!wc || !wc->name || nClasses == 16) return 0;
	strncpy(classes[nClasses].name, wc->name, 63);
	classes[nClasses].proc = wc->proc;
	return ++nClasses;
}

void *LoadCursorA(void *inst, const char *name) { return &cursor; }

static void sizeWindow(Wnd *wnd, int w, int h)
{
	wnd->w = w < 1 ? 1 : w; wnd->h = h < 1 ? 1 : h;
	if (wnd->dc->s.bmp && wnd->dc->s.bmp->w >= wnd->w && wnd->dc->s.bmp->h >= wnd->h) return;
	/* A Graphics made over the old pixels may still be drawn on: they stay until the window goes. */
	if (wnd->dc->s.bmp) wnd->retired[wnd->nRetired++ % 8] = wnd->dc->s.bmp;
	wnd->dc->s.bmp = newBmp(wnd->w < 1280 ? 1280 : wnd->w, wnd->h < 1024 ? 1024 : wnd->h, 0);
	pointImage(wnd->dc);
}

void *CreateWindowExA(uint32_t exStyle, const char *className, const char *title, uint32_t style,
	int x, int y, int w, int h, void *parent, void *menu, void *inst, void *param)
{
	int i;
	Wnd *wnd;
	for (i = 0; i < nClasses && strcmp(classes[i].name, className); i++);
	if (i == nClasses) return NULL;
	wnd = calloc(1, sizeof *wnd);
	wnd->proc = classes[i].proc;
	wnd->parent = parent;
	wnd->dc = newDC();
	wnd->dc->wnd = wnd;
	sizeWindow(wnd, w, h);
	wnd->next = windows; windows = wnd;
	return wnd;
}

int DestroyWindow(void *hwnd)
{
	Wnd **p = &windows, *wnd = findWnd(hwnd);
	Bmp *b;
	int i;
	if (!wnd) return 0;
	while (*p != wnd) p = &(*p)->next;
	*p = wnd->next;
	b = wnd->dc->s.bmp;
	wnd->dc->s.bmp = NULL;
	DeleteDC(wnd->dc->g);
	freeBmp(b);
	for (i = 0; i < wnd->nRetired && i < 8; i++) freeBmp(wnd->retired[i]);
	if (capture == wnd) capture = NULL;
	free(wnd);
	return 1;
}

void *GetParent(void *hwnd) { Wnd *wnd = findWnd(hwnd); return wnd ? wnd->parent : NULL; }

int MoveWindow(void *hwnd, int x, int y, int w, int h, int repaint)
{
	Wnd *wnd = findWnd(hwnd);
	if (!wnd) return 0;
	sizeWindow(wnd, w, h);
	return 1;
}

/* WM_PAINT is sent at once; a repaint asked for during the paint is that paint. */
int InvalidateRect(void *hwnd, const void *rect, int erase)
{
	Wnd *wnd = findWnd(hwnd);
	if (!wnd) return 0;
	if (!wnd->painting) {
		wnd->painting = 1;
		wnd->proc(wnd, 0x000F /* WM_PAINT */, 0, 0);
		wnd->painting = 0;
	}
	return 1;
}

void *SetCapture(void *hwnd) { Wnd *old = capture; capture = findWnd(hwnd); return old; }
int ReleaseCapture(void) { capture = NULL; return 1; }

/* Only our own windows get messages: the control's window belongs to Mono. */
int SendMessageA(void *hwnd, unsigned msg, unsigned wparam, int lparam)
{
	Wnd *wnd = findWnd(hwnd);
	return wnd ? wnd->proc(wnd, msg, wparam, lparam) : 0;
}

int DefWindowProcA(void *hwnd, unsigned msg, unsigned wparam, int lparam) { return 0; }

void *GetDC(void *hwnd)
{
	Wnd *wnd = findWnd(hwnd);
	if (wnd) return wnd->dc->g;
	if (!screenDC) screenDC = newDC();
	return screenDC->g;
}

int ReleaseDC(void *hwnd, void *hdc) { return 1; }
