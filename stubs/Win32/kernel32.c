/* Stand-in for the Windows API under Mono: kernel32 -- INI (profile) files, messages, modules.
 * The profile functions read and write real INI files as Windows does: sections and keys match
 * in any case, values are trimmed and lose enclosing quotes, a missing file or key gives the
 * default, writes keep every other line of the file. File names follow Windows rules here too
 * (backslashes, letters in any case), as MONO_IOMAP=all does for the program's own file calls. */
#include "win32.h"

#include <ctype.h>
#include <dirent.h>
#include <limits.h>
#include <pthread.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <unistd.h>

/* --- Paths --- */

void win32_path(const char *name, char *out, size_t cb)
{
  char path[PATH_MAX], *p, *part, *rest;
  size_t n;

  snprintf(path, sizeof path, "%s", name);
  for (p = path; *p; p++)
    if (*p == '\\') *p = '/';
  if (access(path, F_OK) == 0 || cb < 2) {
    snprintf(out, cb, "%s", path);
    return;
  }
  /* Walk the name a folder at a time, taking the entry that matches in any case. */
  out[0] = '\0';
  if (path[0] == '/') snprintf(out, cb, "/");
  for (part = strtok_r(path, "/", &rest); part; part = strtok_r(NULL, "/", &rest)) {
    const char *take = part;
    DIR *dir = opendir(out[0] ? out : ".");
    struct dirent *ent;

    while (dir && (ent = readdir(dir)) != NULL)
      if (strcasecmp(ent->d_name, part) == 0) {
        take = ent->d_name;
        break;
      }
    n = strlen(out);
    snprintf(out + n, cb - n, "%s%s", (n && out[n - 1] != '/') ? "/" : "", take);
    if (dir) closedir(dir);
  }
}


/* --- Profile files --- */

typedef struct {
  char **line;
  int n;
  int crlf; /* the file ends its lines with CR LF; a new file does, as on Windows */
} ini_t;

static pthread_mutex_t g_ini = PTHREAD_MUTEX_INITIALIZER;

static char *trim(char *s)
{
  char *e;

  while (isspace((unsigned char)*s)) s++;
  e = s + strlen(s);
  while (e > s && isspace((unsigned char)e[-1])) *--e = '\0';
  return s;
}

static void ini_free(ini_t *ini)
{
  for (int i = 0; i < ini->n; i++) free(ini->line[i]);
  free(ini->line);
  ini->line = NULL;
  ini->n = 0;
}

static void ini_insert(ini_t *ini, int at, const char *text)
{
  ini->line = realloc(ini->line, sizeof(char *) * (ini->n + 1));
  memmove(ini->line + at + 1, ini->line + at, sizeof(char *) * (ini->n - at));
  ini->line[at] = strdup(text);
  ini->n++;
}

static void ini_remove(ini_t *ini, int from, int to)
{
  for (int i = from; i < to; i++) free(ini->line[i]);
  memmove(ini->line + from, ini->line + to, sizeof(char *) * (ini->n - to));
  ini->n -= to - from;
}

/* Reads the file; a missing file reads as an empty one. */
static void ini_load(const char *file, ini_t *ini)
{
  char path[PATH_MAX], *buf = NULL;
  size_t cb = 0;
  ssize_t len;
  FILE *f;

  ini->line = NULL;
  ini->n = 0;
  ini->crlf = 1;
  win32_path(file, path, sizeof path);
  if ((f = fopen(path, "rb")) == NULL) return;
  ini->crlf = 0;
  while ((len = getline(&buf, &cb, f)) >= 0) {
    if (len > 0 && buf[len - 1] == '\n') buf[--len] = '\0';
    if (len > 0 && buf[len - 1] == '\r') {
      buf[--len] = '\0';
      ini->crlf = 1;
    }
    ini_insert(ini, ini->n, buf);
  }
  free(buf);
  fclose(f);
}

static int ini_save(const char *file, ini_t *ini)
{
  char path[PATH_MAX];
  FILE *f;
  int ok;

  win32_path(file, path, sizeof path);
  if ((f = fopen(path, "wb")) == NULL) {
    int err = errno == ENOENT ? ERROR_PATH_NOT_FOUND : ERROR_ACCESS_DENIED;
    errno = err;
    return 0;
  }
  for (int i = 0; i < ini->n; i++) fprintf(f, "%s%s", ini->line[i], ini->crlf ? "\r\n" : "\n");
  ok = fclose(f) == 0;
  if (!ok) errno = ERROR_ACCESS_DENIED;
  return ok;
}

/* The section name a "[name]" line holds, copied to name; 0 for any other line. */
static int ini_header(const char *line, char *name, size_t cb)
{
  const char *s = line, *e;

  while (isspace((unsigned char)*s)) s++;
  if (*s != '[' || (e = strchr(s, ']')) == NULL) return 0;
  snprintf(name, cb, "%.*s", (int)(e - s - 1), s + 1);
  s = trim(name);
  memmove(name, s, strlen(s) + 1);
  return 1;
}

/* Line index of the section's header, or -1. */
static int ini_section(ini_t *ini, const char *section)
{
  char name[1024];

  for (int i = 0; i < ini->n; i++)
    if (ini_header(ini->line[i], name, sizeof name) && strcasecmp(name, section) == 0) return i;
  return -1;
}

/* First line after the section that starts at header line sec. */
static int ini_end(ini_t *ini, int sec)
{
  char name[1024];
  int i = sec + 1;

  while (i < ini->n && !ini_header(ini->line[i], name, sizeof name)) i++;
  return i;
}

/* The key of a "key=value" line copied to key, with the value's offset; 0 for comments and
 * lines without '='. */
static int ini_pair(const char *line, char *key, size_t cb, const char **value)
{
  const char *s = line, *eq;

  while (isspace((unsigned char)*s)) s++;
  if (*s == ';' || (eq = strchr(s, '=')) == NULL) return 0;
  snprintf(key, cb, "%.*s", (int)(eq - s), s);
  s = trim(key);
  memmove(key, s, strlen(s) + 1);
  *value = eq + 1;
  return 1;
}

/* Line index of the key within the section, or -1. */
static int ini_key(ini_t *ini, int sec, const char *key, const char **value)
{
  char name[1024];
  int end = ini_end(ini, sec);

  for (int i = sec + 1; i < end; i++)
    if (ini_pair(ini->line[i], name, sizeof name, value) && strcasecmp(name, key) == 0) return i;
  return -1;
}

/* The value as Windows gives it: trimmed, without one pair of enclosing quotes. */
static void ini_value(const char *raw, char *out, size_t cb)
{
  char buf[4096], *v;
  size_t n;

  snprintf(buf, sizeof buf, "%s", raw);
  v = trim(buf);
  n = strlen(v);
  if (n >= 2 && (v[0] == '"' || v[0] == '\'') && v[n - 1] == v[0]) {
    v[n - 1] = '\0';
    v++;
  }
  snprintf(out, cb, "%s", v);
}

/* Copies a list of names, each ended by a NUL, the list by a second one. A list cut short
 * gives size - 2, as Windows does. */
static DWORD put_list(char **names, int count, char *buf, DWORD size)
{
  DWORD used = 0;

  if (size < 2) {
    if (size) buf[0] = '\0';
    return 0;
  }
  for (int i = 0; i < count; i++) {
    size_t n = strlen(names[i]);

    if (used + n + 1 > size - 1) {
      size_t fit = size - 2 - used;

      memcpy(buf + used, names[i], fit);
      buf[size - 2] = buf[size - 1] = '\0';
      return size - 2;
    }
    memcpy(buf + used, names[i], n + 1);
    used += n + 1;
  }
  buf[used] = '\0';
  if (used == 0) buf[1] = '\0';
  return used;
}

static DWORD section_names(ini_t *ini, char *buf, DWORD size)
{
  char **names = malloc(sizeof(char *) * (ini->n + 1)), name[1024];
  int count = 0;
  DWORD n;

  for (int i = 0; i < ini->n; i++)
    if (ini_header(ini->line[i], name, sizeof name)) names[count++] = strdup(name);
  n = put_list(names, count, buf, size);
  while (count) free(names[--count]);
  free(names);
  return n;
}

static DWORD key_names(ini_t *ini, int sec, char *buf, DWORD size)
{
  int end = sec < 0 ? sec : ini_end(ini, sec), count = 0;
  char **names = malloc(sizeof(char *) * (ini->n + 1)), key[1024];
  const char *value;
  DWORD n;

  for (int i = sec + 1; sec >= 0 && i < end; i++)
    if (ini_pair(ini->line[i], key, sizeof key, &value)) names[count++] = strdup(key);
  n = put_list(names, count, buf, size);
  while (count) free(names[--count]);
  free(names);
  return n;
}

EXPORT DWORD GetPrivateProfileStringA(const char *section, const char *key, const char *def,
                                      char *buf, DWORD size, const char *file)
{
  char value[4096];
  const char *raw;
  ini_t ini;
  DWORD n;
  int sec, at;

  if (buf == NULL || size == 0) return 0;
  pthread_mutex_lock(&g_ini);
  ini_load(file, &ini);
  sec = section ? ini_section(&ini, section) : -1;
  if (section == NULL) {
    n = section_names(&ini, buf, size);
  } else if (key == NULL) {
    n = key_names(&ini, sec, buf, size);
  } else {
    if (sec >= 0 && (at = ini_key(&ini, sec, key, &raw)) >= 0) {
      ini_value(raw, value, sizeof value);
    } else {
      /* The default loses its trailing blanks. */
      size_t len;

      snprintf(value, sizeof value, "%s", def ? def : "");
      len = strlen(value);
      while (len && value[len - 1] == ' ') value[--len] = '\0';
    }
    n = (DWORD)strlen(value);
    if (n > size - 1) n = size - 1;
    memcpy(buf, value, n);
    buf[n] = '\0';
  }
  ini_free(&ini);
  pthread_mutex_unlock(&g_ini);
  return n;
}

EXPORT DWORD GetPrivateProfileSectionNamesA(char *buf, DWORD size, const char *file)
{
  ini_t ini;
  DWORD n;

  if (buf == NULL) return 0;
  pthread_mutex_lock(&g_ini);
  ini_load(file, &ini);
  n = section_names(&ini, buf, size);
  ini_free(&ini);
  pthread_mutex_unlock(&g_ini);
  return n;
}

/* The key's value read as a whole number: decimal with a sign, or 0x hexadecimal; a value
 * without digits reads as 0, an empty or missing one as the default. */
EXPORT unsigned int GetPrivateProfileIntA(const char *section, const char *key, int def,
                                          const char *file)
{
  char value[64];

  if (GetPrivateProfileStringA(section, key, "", value, sizeof value, file) == 0) return (unsigned int)def;
  return (unsigned int)strtol(value, NULL, strncasecmp(value, "0x", 2) == 0 ? 16 : 10);
}

EXPORT BOOL WritePrivateProfileStringA(const char *section, const char *key, const char *value,
                                       const char *file)
{
  const char *raw;
  char line[4096];
  ini_t ini;
  int sec, at, ok = 1;

  if (section == NULL || file == NULL) {
    errno = ERROR_INVALID_PARAMETER;
    return 0;
  }
  pthread_mutex_lock(&g_ini);
  ini_load(file, &ini);
  sec = ini_section(&ini, section);
  if (key == NULL) {
    /* No key deletes the whole section. */
    if (sec >= 0) ini_remove(&ini, sec, ini_end(&ini, sec));
  } else if (value == NULL) {
    /* No value deletes the key. */
    if (sec >= 0 && (at = ini_key(&ini, sec, key, &raw)) >= 0) ini_remove(&ini, at, at + 1);
  } else {
    if (sec < 0) {
      if (ini.n > 0 && *trim(ini.line[ini.n - 1]) != '\0') ini_insert(&ini, ini.n, "");
      snprintf(line, sizeof line, "[%s]", section);
      ini_insert(&ini, ini.n, line);
      sec = ini.n - 1;
    }
    snprintf(line, sizeof line, "%s=%s", key, value);
    if ((at = ini_key(&ini, sec, key, &raw)) >= 0) {
      free(ini.line[at]);
      ini.line[at] = strdup(line);
    } else {
      /* A new key goes after the section's last line that is not blank. */
      at = ini_end(&ini, sec);
      while (at > sec + 1 && *trim(ini.line[at - 1]) == '\0') at--;
      ini_insert(&ini, at, line);
    }
  }
  ok = ini_save(file, &ini);
  ini_free(&ini);
  pthread_mutex_unlock(&g_ini);
  return ok;
}

/* Replaces the section's keys with the "key=value" strings in pairs (each ended by a NUL, the
 * list by a second one); no list deletes the section. */
EXPORT BOOL WritePrivateProfileSectionA(const char *section, const char *pairs, const char *file)
{
  ini_t ini;
  int sec, at, ok;

  if (section == NULL || file == NULL) {
    errno = ERROR_INVALID_PARAMETER;
    return 0;
  }
  pthread_mutex_lock(&g_ini);
  ini_load(file, &ini);
  sec = ini_section(&ini, section);
  if (sec >= 0) ini_remove(&ini, sec + (pairs != NULL), ini_end(&ini, sec));
  if (pairs != NULL) {
    if (sec < 0) {
      char line[1024];

      if (ini.n > 0 && *trim(ini.line[ini.n - 1]) != '\0') ini_insert(&ini, ini.n, "");
      snprintf(line, sizeof line, "[%s]", section);
      ini_insert(&ini, ini.n, line);
      sec = ini.n - 1;
    }
    at = sec + 1;
    for (const char *p = pairs; *p; p += strlen(p) + 1) ini_insert(&ini, at++, p);
  }
  ok = ini_save(file, &ini);
  ini_free(&ini);
  pthread_mutex_unlock(&g_ini);
  return ok;
}


/* --- Modules and messages --- */

static const char *const g_modules[] = {NULL, "kernel32", "user32", "wininet"};

/* A handle for each library this stand-in answers for; any other name is not loaded. */
EXPORT int GetModuleHandleA(const char *name)
{
  char base[64];
  size_t n;

  if (name == NULL) return MODULE_KERNEL32;
  snprintf(base, sizeof base, "%s", name);
  n = strlen(base);
  if (n > 4 && strcasecmp(base + n - 4, ".dll") == 0) base[n - 4] = '\0';
  for (int i = MODULE_KERNEL32; i <= MODULE_WININET; i++)
    if (strcasecmp(base, g_modules[i]) == 0) return i;
  errno = ERROR_MOD_NOT_FOUND;
  return 0;
}

/* A Windows DLL does not load on this machine: a missing file is not found, a present one is
 * not a program this system runs. */
EXPORT int LoadLibraryA(const char *file)
{
  char path[PATH_MAX];

  win32_path(file ? file : "", path, sizeof path);
  errno = access(path, F_OK) == 0 ? ERROR_BAD_EXE_FORMAT : ERROR_MOD_NOT_FOUND;
  return 0;
}

typedef struct {
  int module;
  DWORD id;
  const char *text;
} message_t;

/* Texts for the codes this stand-in reports. */
static const message_t g_messages[] = {
  {MODULE_KERNEL32, ERROR_FILE_NOT_FOUND, "The system cannot find the file specified."},
  {MODULE_KERNEL32, ERROR_PATH_NOT_FOUND, "The system cannot find the path specified."},
  {MODULE_KERNEL32, ERROR_ACCESS_DENIED, "Access is denied."},
  {MODULE_KERNEL32, ERROR_INVALID_HANDLE, "The handle is invalid."},
  {MODULE_KERNEL32, ERROR_NO_MORE_FILES, "There are no more files."},
  {MODULE_KERNEL32, ERROR_FILE_EXISTS, "The file exists."},
  {MODULE_KERNEL32, ERROR_INVALID_PARAMETER, "The parameter is incorrect."},
  {MODULE_KERNEL32, ERROR_INSUFFICIENT_BUFFER, "The data area passed to a system call is too small."},
  {MODULE_KERNEL32, ERROR_PRIVILEGE_NOT_HELD, "A required privilege is not held by the client."},
  {MODULE_WININET, ERROR_INTERNET_TIMEOUT, "The operation timed out."},
  {MODULE_WININET, ERROR_INTERNET_EXTENDED_ERROR, "The server returned extended information."},
  {MODULE_WININET, ERROR_INTERNET_INVALID_URL, "The URL is invalid."},
  {MODULE_WININET, ERROR_INTERNET_UNRECOGNIZED_SCHEME, "The URL does not use a recognized protocol."},
  {MODULE_WININET, ERROR_INTERNET_NAME_NOT_RESOLVED, "The server name or address could not be resolved."},
  {MODULE_WININET, ERROR_INTERNET_INVALID_OPTION, "The option is not valid."},
  {MODULE_WININET, ERROR_INTERNET_INCORRECT_USER_NAME, "The server does not accept the user name."},
  {MODULE_WININET, ERROR_INTERNET_INCORRECT_PASSWORD, "The server does not accept the password."},
  {MODULE_WININET, ERROR_INTERNET_INCORRECT_HANDLE_TYPE, "The handle is of the wrong type for this operation."},
  {MODULE_WININET, ERROR_INTERNET_CANNOT_CONNECT, "A connection with the server could not be established."},
  {MODULE_WININET, ERROR_INTERNET_CONNECTION_ABORTED, "The connection with the server was ended."},
  {MODULE_WININET, ERROR_FTP_TRANSFER_IN_PROGRESS, "A file transfer is already under way on this connection."},
  {MODULE_WININET, ERROR_HTTP_HEADER_NOT_FOUND, "The header could not be found."},
};

#define FORMAT_MESSAGE_FROM_HMODULE 0x800
#define FORMAT_MESSAGE_FROM_SYSTEM 0x1000

/* The text of a message, from the module's table or the system's, ended by CR LF; returns
 * its length, or 0 where no message has that number or the buffer is too small. */
EXPORT DWORD FormatMessage(DWORD flags, intptr_t source, DWORD id, DWORD language, char *buf,
                           DWORD size, intptr_t args)
{
  int module = (flags & FORMAT_MESSAGE_FROM_HMODULE) ? (int)(uint32_t)source : 0;

  (void)language;
  (void)args;
  for (size_t i = 0; i < sizeof g_messages / sizeof g_messages[0]; i++) {
    const message_t *m = &g_messages[i];
    size_t n = strlen(m->text) + 2;

    if (m->id != id || !(m->module == module ||
                         ((flags & FORMAT_MESSAGE_FROM_SYSTEM) && m->module == MODULE_KERNEL32)))
      continue;
    if (buf == NULL || n + 1 > size) {
      errno = ERROR_INSUFFICIENT_BUFFER;
      return 0;
    }
    snprintf(buf, size, "%s\r\n", m->text);
    return (DWORD)n;
  }
  errno = ERROR_MR_MID_NOT_FOUND;
  return 0;
}

