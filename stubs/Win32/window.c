/* Stand-in for the Windows API under Mono: user32's window measuring and messages, for the
 * windows of Mono's X11 window system, whose handles (Hwnd.Handle, the client window) are X
 * windows on the program's display. The one control the parts message is the tracking tooltip
 * (tooltips_class32) of GARMEREXBalloonPopup: its window from Mono stays unmapped, and the stand-in draws
 * the tip as a plain box -- title over text, wrapped at the maximum width, in the tip's colours --
 * in an override-redirect X window of its own at the tracked screen point, shown and hidden by
 * TTM_TRACKACTIVATE. Mono's strings for Windows' TCHAR are UTF-8 here, so the title comes in UTF-8
 * with TTM_SETTITLEW as with TTM_SETTITLEA. */
#include "win32.h"

#include <X11/Xlib.h>
#include <pthread.h>
#include <stdlib.h>
#include <string.h>

enum {
  TTM_ADDTOOLA = 0x404, TTM_TRACKACTIVATE = 0x411, TTM_TRACKPOSITION = 0x412,
  TTM_SETTIPBKCOLOR = 0x413, TTM_SETTIPTEXTCOLOR = 0x414, TTM_SETMAXTIPWIDTH = 0x418,
  TTM_SETTITLEA = 0x420, TTM_SETTITLEW = 0x421
};
#define PAD 6

typedef struct { int32_t left, top, right, bottom; } RECT;
typedef struct {
  uint32_t cbSize, uFlags;
  intptr_t hwnd, uId;
  RECT rect;
  intptr_t hinst;
  const char *lpszText;
} TOOLINFO;

/* A tooltip: its window from Mono (tool), the box shown for it (0 while hidden) and what it shows. */
typedef struct tip {
  struct tip *next;
  Window tool, box;
  char *text, *title;
  int x, y, max_width;
  DWORD back, fore;
} tip;

static pthread_mutex_t g_lock = PTHREAD_MUTEX_INITIALIZER;
static Display *g_dpy;
static XFontStruct *g_font, *g_bold;
static int (*g_handler)(Display *, XErrorEvent *);
static tip *g_tips;

/* An X error on this library's own connection (a handle that names no window) is answered by the
 * call that caused it; errors on Mono's connection go on to Mono's handler. */
static int on_error(Display *dpy, XErrorEvent *ev)
{
  return dpy == g_dpy ? 0 : g_handler(dpy, ev);
}

static XFontStruct *font(const char *name)
{
  XFontStruct *f = XLoadQueryFont(g_dpy, name);
  return f ? f : XLoadQueryFont(g_dpy, "fixed");
}

static void open_display(void)
{
  if ((g_dpy = XOpenDisplay(NULL)) == NULL) return;
  g_handler = XSetErrorHandler(on_error);
  g_font = font("-misc-fixed-medium-r-normal--13-*-*-*-*-70-iso10646-1");
  g_bold = font("-misc-fixed-bold-r-normal--13-*-*-*-*-70-iso10646-1");
}

/* Takes the lock and the display; 0 (lock released) where no display is open. */
static Display *display(void)
{
  static pthread_once_t once = PTHREAD_ONCE_INIT;

  pthread_once(&once, open_display);
  pthread_mutex_lock(&g_lock);
  if (g_dpy == NULL) pthread_mutex_unlock(&g_lock);
  return g_dpy;
}

EXPORT BOOL GetClientRect(intptr_t hwnd, RECT *rect)
{
  XWindowAttributes attr;
  Display *dpy = display();
  BOOL ok = dpy && XGetWindowAttributes(dpy, (Window)hwnd, &attr);

  if (dpy) pthread_mutex_unlock(&g_lock);
  if (!ok) {
    errno = ERROR_INVALID_WINDOW_HANDLE;
    return 0;
  }
  rect->left = rect->top = 0;
  rect->right = attr.width;
  rect->bottom = attr.height;
  return 1;
}

/* point is a POINT: the first two fields of a RECT. */
EXPORT BOOL ClientToScreen(intptr_t hwnd, int32_t *point)
{
  Window child;
  int x, y;
  Display *dpy = display();
  BOOL ok = dpy && XTranslateCoordinates(dpy, (Window)hwnd, DefaultRootWindow(dpy), point[0], point[1], &x, &y, &child);

  if (dpy) pthread_mutex_unlock(&g_lock);
  if (!ok) {
    errno = ERROR_INVALID_WINDOW_HANDLE;
    return 0;
  }
  point[0] = x;
  point[1] = y;
  return 1;
}

/* --- The tooltip's box --- */

/* UTF-8 as the 16-bit characters of an iso10646 font; returns their count. */
static int utf16(const char *s, XChar2b *out)
{
  int n = 0;

  while (*s) {
    unsigned c = (unsigned char)*s++, more = c >= 0xF0 ? 3 : c >= 0xE0 ? 2 : c >= 0xC0 ? 1 : 0;
    if (more) c &= 0x3F >> more;
    for (; more && (*s & 0xC0) == 0x80; more--) c = c << 6 | (*s++ & 0x3F);
    if (c > 0xFFFF) c = '?';
    out[n].byte1 = c >> 8;
    out[n++].byte2 = c & 0xFF;
  }
  return n;
}

static int is(XChar2b c, char ch)
{
  return c.byte1 == 0 && c.byte2 == ch;
}

/* Lays str out in f from *y down, in lines broken at line feeds and, past width (where width is
 * above 0), at the last space; draws them at x where d is given. Returns the widest line's width. */
static int lines(XFontStruct *f, const char *str, int width, Drawable d, GC gc, int x, int *y)
{
  XChar2b *s = malloc((strlen(str) + 1) * sizeof *s);
  int n = utf16(str, s), widest = 0, i = 0;

  while (i < n) {
    int end = i, space = -1, w;
    for (; end < n && !is(s[end], '\n'); end++) {
      if (width > 0 && end > i && XTextWidth16(f, s + i, end + 1 - i) > width) {
        if (!is(s[end], ' ') && space > i) end = space;
        break;
      }
      if (is(s[end], ' ')) space = end;
    }
    if ((w = XTextWidth16(f, s + i, end - i)) > widest) widest = w;
    *y += f->ascent;
    if (d) XDrawString16(g_dpy, d, gc, x, *y, s + i, end - i);
    *y += f->descent;
    i = end < n && (is(s[end], ' ') || is(s[end], '\n')) ? end + 1 : end;
  }
  free(s);
  return widest;
}

static unsigned long pixel(DWORD colorref)
{
  XColor c = {.red = (colorref & 0xFF) * 257, .green = (colorref >> 8 & 0xFF) * 257,
              .blue = (colorref >> 16 & 0xFF) * 257};

  XAllocColor(g_dpy, DefaultColormap(g_dpy, DefaultScreen(g_dpy)), &c);
  return c.pixel;
}

/* Lays out (d 0) or draws the title, in bold, over the text; gives the box's size. */
static void content(tip *t, Drawable d, GC gc, int *w, int *h)
{
  int y = PAD, wide = 0, wt;

  if (t->title && *t->title) {
    if (d) XSetFont(g_dpy, gc, g_bold->fid);
    wide = lines(g_bold, t->title, t->max_width, d, gc, PAD, &y);
    y += PAD / 2;
  }
  if (d) XSetFont(g_dpy, gc, g_font->fid);
  if ((wt = lines(g_font, t->text ? t->text : "", t->max_width, d, gc, PAD, &y)) > wide) wide = wt;
  *w = wide + 2 * PAD;
  *h = y + PAD;
}

/* Shows the box with its top left at the tracked point, kept on the screen. */
static void show(tip *t)
{
  Window root = DefaultRootWindow(g_dpy);
  int scr = DefaultScreen(g_dpy), w, h, x = t->x, y = t->y;
  XSetWindowAttributes attr = {.override_redirect = True};
  Pixmap pm;
  GC gc;

  content(t, 0, NULL, &w, &h);
  if (x + w + 2 > DisplayWidth(g_dpy, scr)) x = DisplayWidth(g_dpy, scr) - w - 2;
  if (y + h + 2 > DisplayHeight(g_dpy, scr)) y = DisplayHeight(g_dpy, scr) - h - 2;
  if (x < 0) x = 0;
  if (y < 0) y = 0;
  if (!t->box)
    t->box = XCreateWindow(g_dpy, root, x, y, w, h, 1, CopyFromParent, InputOutput, CopyFromParent,
                           CWOverrideRedirect, &attr);
  else
    XMoveResizeWindow(g_dpy, t->box, x, y, w, h);
  /* The server paints the box from its background picture, with no events to answer here. */
  pm = XCreatePixmap(g_dpy, root, w, h, DefaultDepth(g_dpy, scr));
  gc = XCreateGC(g_dpy, pm, 0, NULL);
  XSetForeground(g_dpy, gc, pixel(t->back));
  XFillRectangle(g_dpy, pm, gc, 0, 0, w, h);
  XSetForeground(g_dpy, gc, pixel(t->fore));
  content(t, pm, gc, &w, &h);
  XSetWindowBorder(g_dpy, t->box, pixel(t->fore));
  XSetWindowBackgroundPixmap(g_dpy, t->box, pm);
  XFreeGC(g_dpy, gc);
  XFreePixmap(g_dpy, pm);
  XClearWindow(g_dpy, t->box);
  XMapRaised(g_dpy, t->box);
}

static void hide(tip *t)
{
  if (t->box) XDestroyWindow(g_dpy, t->box);
  t->box = 0;
}

/* The tooltip whose window from Mono is hwnd, made on the first message to a window that exists;
 * tooltips whose window Mono has destroyed are dropped first. */
static tip *find(Window hwnd)
{
  XEvent ev;
  tip **p, *t;

  while (XPending(g_dpy)) {
    XNextEvent(g_dpy, &ev);
    for (p = &g_tips; ev.type == DestroyNotify && (t = *p) != NULL; p = &t->next)
      if (t->tool == ev.xdestroywindow.window) {
        hide(t);
        *p = t->next;
        free(t->text), free(t->title), free(t);
        break;
      }
  }
  for (t = g_tips; t; t = t->next)
    if (t->tool == hwnd) return t;
  XWindowAttributes attr;
  if (!XGetWindowAttributes(g_dpy, hwnd, &attr) || (t = calloc(1, sizeof *t)) == NULL) return NULL;
  XSelectInput(g_dpy, hwnd, StructureNotifyMask);
  t->tool = hwnd;
  t->back = 0xE1FFFF; /* COLOR_INFOBK */
  t->next = g_tips;
  return g_tips = t;
}

static void set(char **field, const char *value)
{
  free(*field);
  *field = strdup(value ? value : "");
}

EXPORT intptr_t SendMessage(intptr_t hwnd, unsigned msg, intptr_t wparam, intptr_t lparam)
{
  Display *dpy = display();
  tip *t = dpy ? find((Window)hwnd) : NULL;
  intptr_t result = 1;

  if (t == NULL) {
    if (dpy) pthread_mutex_unlock(&g_lock);
    errno = ERROR_INVALID_WINDOW_HANDLE;
    return 0;
  }
  switch (msg) {
  case TTM_ADDTOOLA: set(&t->text, ((TOOLINFO *)lparam)->lpszText); break;
  case TTM_SETTITLEA: case TTM_SETTITLEW: set(&t->title, (const char *)lparam); break;
  case TTM_SETMAXTIPWIDTH: result = t->max_width; t->max_width = (int)lparam; break;
  case TTM_SETTIPBKCOLOR: t->back = (DWORD)wparam; result = 0; break;
  case TTM_SETTIPTEXTCOLOR: t->fore = (DWORD)wparam; result = 0; break;
  case TTM_TRACKPOSITION: t->x = (short)(lparam & 0xFFFF); t->y = (short)(lparam >> 16 & 0xFFFF); result = 0; break;
  case TTM_TRACKACTIVATE: if (wparam) show(t); else hide(t); result = 0; break;
  default: result = 0; break;
  }
  if (t->box && msg != TTM_TRACKACTIVATE) show(t);
  XFlush(dpy);
  pthread_mutex_unlock(&g_lock);
  return result;
}
