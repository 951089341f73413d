/* Stand-in for the Windows API under Mono: user32, shell32, hhctrl, gdi32 and rasapi32 -- the
 * desktop and its devices. A window's WS_VISIBLE style is what Mono's window system (XplatUI,
 * under Windows Forms) holds for the handle; every other call answers as a Windows machine
 * would where the thing asked for does not exist here: a Mono window handle is no Win32 window
 * to move (window.c measures and messages it), there is no HTML Help viewer, no printer device
 * context, no dial-up entry and no right to shut the machine down. Documents are opened with the desktop's
 * own opener (xdg-open), as Windows opens them with the program registered for them. */
#include "win32.h"

#include <dlfcn.h>
#include <pthread.h>
#include <spawn.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <sys/wait.h>

extern char **environ;

#define SE_ERR_NOASSOC 31
#define GWL_STYLE (-16)
#define WS_VISIBLE 0x10000000

/* --- Windows --- */

typedef void *(*invoke_t)(void *method, void *obj, void **args, void **exc);

static void *g_is_visible;
static invoke_t g_invoke;
static void *(*g_unbox)(void *obj);

/* Finds System.Windows.Forms.XplatUI.IsVisible through Mono's embedding API, which the mono
 * program running this library exports. */
static void find_is_visible(void)
{
  void *(*image_loaded)(const char *) = dlsym(RTLD_DEFAULT, "mono_image_loaded");
  void *(*class_from_name)(void *, const char *, const char *) = dlsym(RTLD_DEFAULT, "mono_class_from_name");
  void *(*method_from_name)(void *, const char *, int) = dlsym(RTLD_DEFAULT, "mono_class_get_method_from_name");
  void *image, *klass;

  g_invoke = (invoke_t)dlsym(RTLD_DEFAULT, "mono_runtime_invoke");
  g_unbox = dlsym(RTLD_DEFAULT, "mono_object_unbox");
  if (image_loaded && class_from_name && method_from_name && g_invoke && g_unbox &&
      (image = image_loaded("System.Windows.Forms")) != NULL &&
      (klass = class_from_name(image, "System.Windows.Forms", "XplatUI")) != NULL)
    g_is_visible = method_from_name(klass, "IsVisible", 1);
}

/* The window's style: WS_VISIBLE where the window itself is shown, even while its parent is
 * not yet. A handle Mono's window system does not know has no style. */
EXPORT int GetWindowLong(intptr_t hwnd, int index)
{
  static pthread_once_t once = PTHREAD_ONCE_INIT;
  void *args[] = {&hwnd}, *exc = NULL, *result;

  pthread_once(&once, find_is_visible);
  if (index != GWL_STYLE || g_is_visible == NULL ||
      (result = g_invoke(g_is_visible, NULL, args, &exc)) == NULL || exc != NULL) {
    errno = ERROR_INVALID_WINDOW_HANDLE;
    return 0;
  }
  return *(unsigned char *)g_unbox(result) ? WS_VISIBLE : 0;
}

EXPORT BOOL SetWindowPos(intptr_t hwnd, intptr_t after, int x, int y, int cx, int cy, unsigned flags)
{
  (void)hwnd, (void)after, (void)x, (void)y, (void)cx, (void)cy, (void)flags;
  errno = ERROR_INVALID_WINDOW_HANDLE;
  return 0;
}

/* The process holds no shutdown privilege. */
EXPORT BOOL ExitWindowsEx(unsigned flags, DWORD reason)
{
  (void)flags, (void)reason;
  errno = ERROR_PRIVILEGE_NOT_HELD;
  return 0;
}

/* --- Shell, help and printers --- */

/* Opens file with the program the desktop has for it; returns more than 32 once that program
 * is started, ERROR_FILE_NOT_FOUND with no file, SE_ERR_NOASSOC for a verb other than open or
 * a file nothing opens. */
EXPORT intptr_t ShellExecuteA(intptr_t hwnd, const char *verb, const char *file, const char *params,
                              const char *dir, int show)
{
  char *argv[] = {"xdg-open", (char *)file, NULL};
  pid_t pid;
  int status;

  (void)hwnd, (void)params, (void)dir, (void)show;
  if (file == NULL || *file == '\0') return ERROR_FILE_NOT_FOUND;
  if ((verb && *verb && strcasecmp(verb, "open") != 0) ||
      posix_spawnp(&pid, "xdg-open", NULL, NULL, argv, environ) != 0)
    return SE_ERR_NOASSOC;
  if (waitpid(pid, &status, 0) < 0 || !WIFEXITED(status) || WEXITSTATUS(status) != 0) return SE_ERR_NOASSOC;
  return 42;
}

/* No HTML Help viewer runs here, so no help window opens. */
EXPORT intptr_t HtmlHelpW(intptr_t hwnd, const void *file, unsigned command, intptr_t data)
{
  (void)hwnd, (void)file, (void)command, (void)data;
  return 0;
}

/* No printer here has a Windows device context. */
EXPORT intptr_t CreateDC(const void *driver, const void *device, const void *output, const void *mode)
{
  (void)driver, (void)device, (void)output, (void)mode;
  errno = ERROR_INVALID_PRINTER_NAME;
  return 0;
}

/* --- Dial-up --- */

/* The phone book holds no entries. */
EXPORT DWORD RasEnumEntries(const char *reserved, const char *phonebook, void *entries, DWORD *size,
                            DWORD *count)
{
  (void)reserved, (void)phonebook, (void)entries, (void)size;
  *count = 0;
  return 0;
}

/* No dial-up connection is up. */
EXPORT DWORD RasEnumConnections(void *connections, DWORD *size, DWORD *count)
{
  (void)connections, (void)size;
  *count = 0;
  return 0;
}
