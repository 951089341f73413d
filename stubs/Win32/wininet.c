/* Stand-in for the Windows API under Mono: wininet -- FTP and HTTP over TCP.
 * FTP: log-in, passive (PASV/EPSV) or active (PORT/EPRT) data connections as the connection's
 * flags ask, ASCII or binary transfers, directory listings in Unix and MS-DOS form, and the
 * server's last reply for InternetGetLastResponseInfo. HTTP: GET of an http:// address with
 * redirects followed, chunked or sized bodies, and the Content-Length query. Handles are small
 * numbers, since some callers keep them in 32-bit integers. */
#include "win32.h"

#include <arpa/inet.h>
#include <ctype.h>
#include <fcntl.h>
#include <fnmatch.h>
#include <limits.h>
#include <netdb.h>
#include <netinet/in.h>
#include <poll.h>
#include <pthread.h>
#include <stdarg.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <sys/socket.h>
#include <time.h>
#include <unistd.h>

#define INTERNET_SERVICE_FTP 1
#define INTERNET_FLAG_PASSIVE 0x08000000
#define INTERNET_FLAG_NO_AUTO_REDIRECT 0x00200000
#define INTERNET_OPTION_RECEIVE_TIMEOUT 6
#define FTP_TRANSFER_TYPE_ASCII 1
#define GENERIC_READ 0x80000000u
#define GENERIC_WRITE 0x40000000u
#define HTTP_QUERY_CONTENT_LENGTH 5
#define HTTP_QUERY_FLAG_NUMBER 0x20000000
#define FILE_ATTRIBUTE_DIRECTORY 0x10
#define FILE_ATTRIBUTE_NORMAL 0x80
#define DEFAULT_TIMEOUT 60000
#define MAX_HANDLES 256

typedef struct {
  uint32_t low, high;
} FILETIME;

/* WIN32_FIND_DATA with ANSI names: Mono marshals CharSet.Auto as ANSI here. */
typedef struct {
  DWORD attributes;
  FILETIME created, accessed, written;
  DWORD size_high, size_low, reserved0, reserved1;
  char name[260];
  char alternate[14];
} FIND_DATA;

typedef struct {
  int sock;
  char buf[8192];
  int pos, len;
} reader_t;

enum { H_SESSION = 1, H_FTP, H_FTP_FILE, H_FIND, H_HTTP };

typedef struct {
  int type;
  intptr_t parent;     /* the session, or the FTP connection of a file or listing */
  int timeout;         /* receive timeout in milliseconds */
  reader_t in;         /* FTP control or HTTP connection */
  int passive, busy;   /* FTP: passive mode; a file is open on the connection */
  int data;            /* FTP file: its data connection */
  FIND_DATA *found;    /* listing */
  int count, next;
  char *headers;       /* HTTP response headers */
  long long left;      /* HTTP body bytes left in the response or chunk; -1 until close */
  int chunked, done;
} handle_t;

static handle_t *g_handle[MAX_HANDLES];
static pthread_mutex_t g_lock = PTHREAD_MUTEX_INITIALIZER;
/* The last server reply and the error reported with it, kept per thread as Windows does. */
static __thread char g_response[4096];
static __thread DWORD g_error;

EXPORT BOOL InternetCloseHandle(intptr_t h);

/* --- Handles and errors --- */

static int fail(int err)
{
  errno = err;
  return 0;
}

/* Fails with the error kept from the last server exchange. */
static int fail_kept(void)
{
  return fail((int)g_error);
}

static intptr_t new_handle(int type, intptr_t parent, int timeout)
{
  intptr_t h = 0;

  pthread_mutex_lock(&g_lock);
  for (int i = 1; i < MAX_HANDLES && !h; i++)
    if (g_handle[i] == NULL) {
      g_handle[i] = calloc(1, sizeof(handle_t));
      g_handle[i]->type = type;
      g_handle[i]->parent = parent;
      g_handle[i]->timeout = timeout;
      g_handle[i]->in.sock = g_handle[i]->data = -1;
      h = i;
    }
  pthread_mutex_unlock(&g_lock);
  return h;
}

/* The handle's object when it is of the given type (0: any); only the low 32 bits count. */
static handle_t *get(intptr_t h, int type)
{
  uint32_t i = (uint32_t)h;
  handle_t *o;

  if (i == 0 || i >= MAX_HANDLES) return NULL;
  pthread_mutex_lock(&g_lock);
  o = g_handle[i];
  pthread_mutex_unlock(&g_lock);
  return (o && (type == 0 || o->type == type)) ? o : NULL;
}

static void drop(intptr_t h)
{
  uint32_t i = (uint32_t)h;

  pthread_mutex_lock(&g_lock);
  free(g_handle[i]);
  g_handle[i] = NULL;
  pthread_mutex_unlock(&g_lock);
}

/* --- Sockets --- */

static int wait_for(int sock, short events, int timeout)
{
  struct pollfd p = {sock, events, 0};
  int n;

  /* A signal (Mono's garbage collector stops threads by one) is no timeout: wait on. */
  while ((n = poll(&p, 1, timeout)) < 0 && errno == EINTR) continue;
  return n > 0;
}

static int connect_to(const struct sockaddr *addr, socklen_t len, int timeout)
{
  int sock = socket(addr->sa_family, SOCK_STREAM | SOCK_CLOEXEC | SOCK_NONBLOCK, 0), err = 0;
  socklen_t cb = sizeof err;

  if (sock < 0) return -1;
  if (connect(sock, addr, len) != 0 &&
      (errno != EINPROGRESS || !wait_for(sock, POLLOUT, timeout) ||
       getsockopt(sock, SOL_SOCKET, SO_ERROR, &err, &cb) != 0 || err != 0)) {
    close(sock);
    return -1;
  }
  fcntl(sock, F_SETFL, fcntl(sock, F_GETFL) & ~O_NONBLOCK);
  return sock;
}

static int connect_host(const char *host, int port, int timeout, int *err)
{
  struct addrinfo hints = {0}, *found, *ai;
  char service[16];
  int sock = -1;

  hints.ai_socktype = SOCK_STREAM;
  snprintf(service, sizeof service, "%d", port);
  if (host == NULL || getaddrinfo(host, service, &hints, &found) != 0) {
    *err = ERROR_INTERNET_NAME_NOT_RESOLVED;
    return -1;
  }
  for (ai = found; ai && sock < 0; ai = ai->ai_next) sock = connect_to(ai->ai_addr, ai->ai_addrlen, timeout);
  freeaddrinfo(found);
  *err = ERROR_INTERNET_CANNOT_CONNECT;
  return sock;
}

static int send_all(int sock, const void *data, size_t n)
{
  const char *p = data;

  while (n > 0) {
    ssize_t sent = send(sock, p, n, MSG_NOSIGNAL);

    if (sent <= 0) return 0;
    p += sent;
    n -= (size_t)sent;
  }
  return 1;
}

/* Bytes waiting in the reader, reading more when none are; 0 at the end, -1 on a timeout or
 * a broken connection. */
static int fill(reader_t *r, int timeout)
{
  ssize_t n;

  if (r->pos < r->len) return r->len - r->pos;
  if (!wait_for(r->sock, POLLIN, timeout)) return -1;
  if ((n = recv(r->sock, r->buf, sizeof r->buf, 0)) < 0) return -1;
  r->pos = 0;
  r->len = (int)n;
  return (int)n;
}

/* One line without its CR LF; 0 when the connection ends first. */
static int read_line(reader_t *r, int timeout, char *line, size_t cb)
{
  size_t n = 0;

  for (;;) {
    if (fill(r, timeout) <= 0) return 0;
    char c = r->buf[r->pos++];
    if (c == '\n') break;
    if (n + 1 < cb) line[n++] = c;
  }
  if (n > 0 && line[n - 1] == '\r') n--;
  line[n] = '\0';
  return 1;
}

/* --- FTP --- */

/* Reads a reply, every line of it, as the thread's last response; returns its code, or 0
 * when the connection failed. */
static int ftp_reply(handle_t *c)
{
  char line[1024];
  size_t used = 0;
  int code = 0;

  g_response[0] = '\0';
  for (;;) {
    if (!read_line(&c->in, c->timeout, line, sizeof line)) return 0;
    used += (size_t)snprintf(g_response + used, sizeof g_response - used, "%s\r\n", line);
    if (used >= sizeof g_response) used = sizeof g_response - 1;
    if (code == 0 && isdigit((unsigned char)line[0])) {
      code = atoi(line);
      if (line[3] != '-') break;
    } else if (code != 0 && atoi(line) == code && line[3] == ' ') {
      break;
    }
  }
  return code;
}

static int ftp_cmd(handle_t *c, const char *fmt, ...)
{
  char command[1200];
  va_list args;
  int n;

  va_start(args, fmt);
  n = vsnprintf(command, sizeof command - 2, fmt, args);
  va_end(args);
  if (n < 0 || n > (int)sizeof command - 3) n = (int)sizeof command - 3;
  memcpy(command + n, "\r\n", 2);
  if (!send_all(c->in.sock, command, (size_t)n + 2)) return 0;
  return ftp_reply(c);
}

/* Keeps the error for a reply other than the one expected: the server's text stands behind
 * ERROR_INTERNET_EXTENDED_ERROR, a lost connection is an aborted one. */
static int ftp_error(int code)
{
  g_error = code ? ERROR_INTERNET_EXTENDED_ERROR : ERROR_INTERNET_CONNECTION_ABORTED;
  return fail_kept();
}

static int no_data(int code)
{
  ftp_error(code);
  return -1;
}

/* Opens the data connection and starts command on it; returns the data socket, or -1 with the
 * error kept. */
static int ftp_data(handle_t *c, const char *command, const char *arg, int binary)
{
  struct sockaddr_storage addr;
  socklen_t len = sizeof addr;
  char text[600];
  int listener = -1, data = -1, code, port = 0;

  if ((code = ftp_cmd(c, binary ? "TYPE I" : "TYPE A")) != 200) return no_data(code);
  if (c->passive) {
    int v6;

    getpeername(c->in.sock, (struct sockaddr *)&addr, &len);
    v6 = addr.ss_family == AF_INET6;
    code = ftp_cmd(c, v6 ? "EPSV" : "PASV");
    if (code != (v6 ? 229 : 227)) return no_data(code);
    /* The data connection goes to the address the control connection reached. */
    if (v6) {
      const char *p = strstr(g_response, "(|||");
      port = p ? atoi(p + 4) : 0;
      ((struct sockaddr_in6 *)&addr)->sin6_port = htons((uint16_t)port);
    } else {
      const char *p = g_response + 3;
      int h1, h2, h3, h4, p1 = 0, p2 = 0;

      while (*p && !isdigit((unsigned char)*p)) p++;
      if (sscanf(p, "%d,%d,%d,%d,%d,%d", &h1, &h2, &h3, &h4, &p1, &p2) == 6) port = p1 * 256 + p2;
      ((struct sockaddr_in *)&addr)->sin_port = htons((uint16_t)port);
    }
    if (port == 0 || (data = connect_to((struct sockaddr *)&addr, len, c->timeout)) < 0) {
      g_error = ERROR_INTERNET_CANNOT_CONNECT;
      return -1;
    }
  } else {
    /* Active mode: the server connects back to a port opened on this side of the control
     * connection. */
    getsockname(c->in.sock, (struct sockaddr *)&addr, &len);
    if (addr.ss_family == AF_INET6) ((struct sockaddr_in6 *)&addr)->sin6_port = 0;
    else ((struct sockaddr_in *)&addr)->sin_port = 0;
    listener = socket(addr.ss_family, SOCK_STREAM | SOCK_CLOEXEC, 0);
    if (listener < 0 || bind(listener, (struct sockaddr *)&addr, len) != 0 || listen(listener, 1) != 0 ||
        getsockname(listener, (struct sockaddr *)&addr, &len) != 0) {
      if (listener >= 0) close(listener);
      g_error = ERROR_INTERNET_CANNOT_CONNECT;
      return -1;
    }
    if (addr.ss_family == AF_INET6) {
      inet_ntop(AF_INET6, &((struct sockaddr_in6 *)&addr)->sin6_addr, text, sizeof text);
      code = ftp_cmd(c, "EPRT |2|%s|%d|", text, ntohs(((struct sockaddr_in6 *)&addr)->sin6_port));
    } else {
      uint32_t ip = ntohl(((struct sockaddr_in *)&addr)->sin_addr.s_addr);
      int p = ntohs(((struct sockaddr_in *)&addr)->sin_port);

      code = ftp_cmd(c, "PORT %u,%u,%u,%u,%d,%d", ip >> 24, (ip >> 16) & 255, (ip >> 8) & 255, ip & 255,
                     p / 256, p % 256);
    }
    if (code != 200) {
      close(listener);
      return no_data(code);
    }
  }
  snprintf(text, sizeof text, arg ? "%s %s" : "%s", command, arg);
  code = ftp_cmd(c, "%s", text);
  if (code != 125 && code != 150) {
    if (data >= 0) close(data);
    if (listener >= 0) close(listener);
    return no_data(code);
  }
  if (listener >= 0) {
    if (wait_for(listener, POLLIN, c->timeout)) data = accept4(listener, NULL, NULL, SOCK_CLOEXEC);
    close(listener);
    if (data < 0) {
      g_error = ERROR_INTERNET_TIMEOUT;
      return -1;
    }
  }
  return data;
}

/* Closes the data connection and reads the server's word on the transfer. */
static int ftp_finish(handle_t *c, int data)
{
  int code;

  close(data);
  code = ftp_reply(c);
  return (code == 226 || code == 250) ? 1 : ftp_error(code);
}

static handle_t *ftp_ready(intptr_t h)
{
  handle_t *c = get(h, H_FTP);

  if (c == NULL) fail(ERROR_INVALID_HANDLE);
  else if (c->busy) c = NULL, fail(ERROR_FTP_TRANSFER_IN_PROGRESS);
  return c;
}

/* Sends one command whose success is any 2xx reply. */
static BOOL ftp_simple(intptr_t h, const char *verb, const char *arg)
{
  handle_t *c = ftp_ready(h);
  int code;

  if (c == NULL) return 0;
  code = ftp_cmd(c, "%s %s", verb, arg ? arg : "");
  return (code >= 200 && code < 300) ? 1 : ftp_error(code);
}

/* --- Directory listings --- */

static void set_time(FIND_DATA *fd, struct tm *tm)
{
  uint64_t t = ((uint64_t)timegm(tm) + 11644473600ULL) * 10000000ULL;

  fd->written.low = (uint32_t)t;
  fd->written.high = (uint32_t)(t >> 32);
  fd->created = fd->accessed = fd->written;
}

static void set_size(FIND_DATA *fd, unsigned long long size)
{
  fd->size_low = (DWORD)size;
  fd->size_high = (DWORD)(size >> 32);
}

static int month_of(const char *p, int len)
{
  static const char *const names[] = {"jan", "feb", "mar", "apr", "may", "jun",
                                      "jul", "aug", "sep", "oct", "nov", "dec"};

  for (int i = 0; len == 3 && i < 12; i++)
    if (strncasecmp(p, names[i], 3) == 0) return i;
  return -1;
}

/* One line of a LIST reply, Unix ("-rw-r--r-- 1 u g 1234 Dec 14 23:53 name") or MS-DOS
 * ("12-14-24 11:53PM 1234 name", "<DIR>" for a folder); 0 for any other line. */
static int parse_listing(const char *line, FIND_DATA *fd)
{
  struct tm tm = {0};
  char ampm[3], what[32], *cut;
  int start[16], len[16], n = 0, m, mo, d, y, hh, mi, used = 0;
  const char *s = line;

  memset(fd, 0, sizeof *fd);
  if (sscanf(line, "%d-%d-%d %d:%d%2s %31s %n", &mo, &d, &y, &hh, &mi, ampm, what, &used) == 7 && used) {
    tm.tm_year = y < 70 ? y + 100 : (y < 100 ? y : y - 1900);
    tm.tm_mon = mo - 1;
    tm.tm_mday = d;
    tm.tm_hour = hh % 12 + (toupper((unsigned char)ampm[0]) == 'P' ? 12 : 0);
    tm.tm_min = mi;
    fd->attributes = strcmp(what, "<DIR>") == 0 ? FILE_ATTRIBUTE_DIRECTORY : FILE_ATTRIBUTE_NORMAL;
    if (fd->attributes == FILE_ATTRIBUTE_NORMAL) set_size(fd, strtoull(what, NULL, 10));
    snprintf(fd->name, sizeof fd->name, "%s", line + used);
  } else {
    while (n < 16 && *s) {
      while (*s == ' ' || *s == '\t') s++;
      if (!*s) break;
      start[n] = (int)(s - line);
      while (*s && *s != ' ' && *s != '\t') s++;
      len[n] = (int)(s - line) - start[n];
      n++;
    }
    /* The size, then the month, day and time or year, then the name. */
    for (m = 1; m + 3 < n; m++)
      if ((tm.tm_mon = month_of(line + start[m], len[m])) >= 0 && isdigit((unsigned char)line[start[m - 1]]) &&
          isdigit((unsigned char)line[start[m + 1]]))
        break;
    if (m + 3 >= n) return 0;
    tm.tm_mday = atoi(line + start[m + 1]);
    if (sscanf(line + start[m + 2], "%d:%d", &hh, &mi) == 2) {
      /* A time instead of a year: the date lies within the last year. */
      time_t now = time(NULL);
      struct tm today;

      gmtime_r(&now, &today);
      tm.tm_year = today.tm_year;
      tm.tm_hour = hh;
      tm.tm_min = mi;
      if (timegm(&tm) > now + 86400) tm.tm_year--;
    } else {
      tm.tm_year = atoi(line + start[m + 2]) - 1900;
    }
    fd->attributes = line[0] == 'd' ? FILE_ATTRIBUTE_DIRECTORY : FILE_ATTRIBUTE_NORMAL;
    set_size(fd, strtoull(line + start[m - 1], NULL, 10));
    snprintf(fd->name, sizeof fd->name, "%s", line + start[m + 3]);
    if (line[0] == 'l' && (cut = strstr(fd->name, " -> ")) != NULL) *cut = '\0';
  }
  set_time(fd, &tm);
  return fd->name[0] != '\0' && strcmp(fd->name, ".") != 0 && strcmp(fd->name, "..") != 0;
}

/* --- Exports: sessions and FTP --- */

EXPORT intptr_t InternetOpenA(const char *agent, DWORD access, const char *proxy, const char *bypass,
                              DWORD flags)
{
  intptr_t h = new_handle(H_SESSION, 0, DEFAULT_TIMEOUT);

  (void)agent, (void)access, (void)proxy, (void)bypass, (void)flags;
  return h ? h : fail(ERROR_INTERNET_EXTENDED_ERROR);
}

EXPORT intptr_t InternetOpen(const char *agent, DWORD access, const char *proxy, const char *bypass,
                             DWORD flags)
{
  return InternetOpenA(agent, access, proxy, bypass, flags);
}

EXPORT BOOL InternetSetOptionA(intptr_t h, DWORD option, const int *value, DWORD length)
{
  handle_t *o = get(h, 0);

  if (o == NULL) return fail(ERROR_INVALID_HANDLE);
  if (option != INTERNET_OPTION_RECEIVE_TIMEOUT || value == NULL || length < sizeof(int))
    return fail(ERROR_INTERNET_INVALID_OPTION);
  o->timeout = *value;
  return 1;
}

EXPORT intptr_t InternetConnect(intptr_t session, const char *server, int port, const char *user,
                                const char *password, DWORD service, DWORD flags, intptr_t context)
{
  handle_t *s = get(session, H_SESSION), *c;
  int err, sock, code;
  intptr_t h;

  (void)context;
  if (s == NULL) return fail(ERROR_INVALID_HANDLE);
  if (service != INTERNET_SERVICE_FTP) return fail(ERROR_INVALID_PARAMETER);
  port = (unsigned short)port;
  if ((sock = connect_host(server, port ? port : 21, s->timeout, &err)) < 0) return fail(err);
  h = new_handle(H_FTP, session, s->timeout);
  c = get(h, H_FTP);
  c->in.sock = sock;
  c->passive = (flags & INTERNET_FLAG_PASSIVE) != 0;
  code = ftp_reply(c);
  if (code == 220) {
    code = ftp_cmd(c, "USER %s", user ? user : "anonymous");
    if (code == 331 || code == 332) {
      code = ftp_cmd(c, "PASS %s", password ? password : "");
      g_error = ERROR_INTERNET_INCORRECT_PASSWORD;
    } else {
      g_error = ERROR_INTERNET_INCORRECT_USER_NAME;
    }
    if (code == 230 || code == 202) return h;
    if (code == 0) g_error = ERROR_INTERNET_CONNECTION_ABORTED;
  } else {
    g_error = code ? ERROR_INTERNET_EXTENDED_ERROR : ERROR_INTERNET_CONNECTION_ABORTED;
  }
  close(sock);
  drop(h);
  return fail_kept();
}

EXPORT BOOL InternetGetLastResponseInfoA(DWORD *error, char *buf, DWORD *length)
{
  size_t n = strlen(g_response);

  *error = g_error;
  if (buf == NULL || *length <= n) {
    *length = (DWORD)n + 1;
    return fail(ERROR_INSUFFICIENT_BUFFER);
  }
  memcpy(buf, g_response, n + 1);
  *length = (DWORD)n;
  return 1;
}

EXPORT BOOL FtpSetCurrentDirectoryA(intptr_t h, const char *dir)
{
  return ftp_simple(h, "CWD", dir);
}

EXPORT BOOL FtpCreateDirectoryA(intptr_t h, const char *dir)
{
  return ftp_simple(h, "MKD", dir);
}

EXPORT BOOL FtpRemoveDirectoryA(intptr_t h, const char *dir)
{
  return ftp_simple(h, "RMD", dir);
}

EXPORT BOOL FtpDeleteFileA(intptr_t h, const char *name)
{
  return ftp_simple(h, "DELE", name);
}

EXPORT BOOL FtpRenameFileA(intptr_t h, const char *from, const char *to)
{
  handle_t *c = ftp_ready(h);
  int code;

  if (c == NULL) return 0;
  if ((code = ftp_cmd(c, "RNFR %s", from ? from : "")) != 350) return ftp_error(code);
  return ftp_simple(h, "RNTO", to);
}

EXPORT BOOL FtpGetCurrentDirectoryA(intptr_t h, char *buf, DWORD *length)
{
  handle_t *c = ftp_ready(h);
  const char *open, *close;
  size_t n;
  int code;

  if (c == NULL) return 0;
  if ((code = ftp_cmd(c, "PWD")) != 257) return ftp_error(code);
  /* 257 "/the/folder" is the current folder; a doubled quote stands for one. */
  if ((open = strchr(g_response, '"')) == NULL || (close = strrchr(g_response, '"')) == open) return ftp_error(code);
  n = (size_t)(close - open - 1);
  if (buf == NULL || *length <= n) {
    *length = (DWORD)n + 1;
    return fail(ERROR_INSUFFICIENT_BUFFER);
  }
  n = 0;
  for (const char *p = open + 1; p < close; p++) {
    buf[n++] = *p;
    if (p[0] == '"' && p[1] == '"') p++;
  }
  buf[n] = '\0';
  *length = (DWORD)n;
  return 1;
}

EXPORT intptr_t FtpOpenFileA(intptr_t h, const char *name, DWORD access, DWORD flags, intptr_t context)
{
  handle_t *c = ftp_ready(h);
  intptr_t file;
  int data;

  (void)context;
  if (c == NULL) return 0;
  if (access != GENERIC_READ && access != GENERIC_WRITE) return fail(ERROR_INVALID_PARAMETER);
  data = ftp_data(c, access == GENERIC_READ ? "RETR" : "STOR", name, (flags & 3) != FTP_TRANSFER_TYPE_ASCII);
  if (data < 0) return fail_kept();
  file = new_handle(H_FTP_FILE, h, c->timeout);
  get(file, H_FTP_FILE)->data = data;
  c->busy = 1;
  return file;
}

EXPORT BOOL InternetWriteFile(intptr_t h, const void *buf, DWORD size, DWORD *written)
{
  handle_t *f = get(h, H_FTP_FILE);

  *written = 0;
  if (f == NULL) return fail(ERROR_INVALID_HANDLE);
  if (!send_all(f->data, buf, size)) return fail(ERROR_INTERNET_CONNECTION_ABORTED);
  *written = size;
  return 1;
}

EXPORT BOOL FtpPutFileA(intptr_t h, const char *local, const char *remote, DWORD flags, intptr_t context)
{
  handle_t *c = ftp_ready(h);
  char path[PATH_MAX], buf[16384];
  int data, sent = 1, done;
  size_t n;
  FILE *f;

  (void)context;
  if (c == NULL) return 0;
  win32_path(local ? local : "", path, sizeof path);
  if ((f = fopen(path, "rb")) == NULL) return fail(ERROR_FILE_NOT_FOUND);
  if ((data = ftp_data(c, "STOR", remote, (flags & 3) != FTP_TRANSFER_TYPE_ASCII)) < 0) {
    fclose(f);
    return fail_kept();
  }
  while (sent && (n = fread(buf, 1, sizeof buf, f)) > 0) sent = send_all(data, buf, n);
  fclose(f);
  done = ftp_finish(c, data);
  if (!sent) return fail(ERROR_INTERNET_CONNECTION_ABORTED);
  return done ? 1 : fail_kept();
}

EXPORT BOOL FtpGetFileA(intptr_t h, const char *remote, const char *local, BOOL fail_if_exists,
                        DWORD attributes, DWORD flags, intptr_t context)
{
  handle_t *c = ftp_ready(h);
  char path[PATH_MAX], buf[16384];
  int data, err = 0, done;
  ssize_t n;
  FILE *f;

  (void)attributes, (void)context;
  if (c == NULL) return 0;
  win32_path(local ? local : "", path, sizeof path);
  if (fail_if_exists && access(path, F_OK) == 0) return fail(ERROR_FILE_EXISTS);
  if ((data = ftp_data(c, "RETR", remote, (flags & 3) != FTP_TRANSFER_TYPE_ASCII)) < 0) return fail_kept();
  if ((f = fopen(path, "wb")) == NULL) {
    ftp_finish(c, data);
    return fail(ERROR_PATH_NOT_FOUND);
  }
  while (!err) {
    if (!wait_for(data, POLLIN, c->timeout)) err = ERROR_INTERNET_TIMEOUT;
    else if ((n = recv(data, buf, sizeof buf, 0)) <= 0) err = n < 0 ? ERROR_INTERNET_CONNECTION_ABORTED : -1;
    else if (fwrite(buf, 1, (size_t)n, f) != (size_t)n) err = ERROR_ACCESS_DENIED;
  }
  fclose(f);
  done = ftp_finish(c, data);
  if (err > 0) return fail(err);
  return done ? 1 : fail_kept();
}

/* Lists the folder part of search and keeps the entries whose names match its last part (a
 * pattern with * and ?; none, or *.*, matches every entry). */
EXPORT intptr_t FtpFindFirstFile(intptr_t h, const char *search, FIND_DATA *first, DWORD flags,
                                 intptr_t context)
{
  handle_t *c = ftp_ready(h), *f;
  char dir[1024] = "", pattern[512] = "*", line[2048];
  FIND_DATA *found = NULL, entry;
  reader_t list = {0};
  int count = 0, data;
  const char *slash;
  intptr_t find;

  (void)flags, (void)context;
  if (c == NULL) return 0;
  if (search && *search) {
    if ((slash = strrchr(search, '/')) != NULL) {
      snprintf(dir, sizeof dir, "%.*s", slash == search ? 1 : (int)(slash - search), search);
      snprintf(pattern, sizeof pattern, "%s", slash + 1);
    } else {
      snprintf(pattern, sizeof pattern, "%s", search);
    }
    if (!*pattern || strcmp(pattern, "*.*") == 0) snprintf(pattern, sizeof pattern, "*");
  }
  if ((data = ftp_data(c, "LIST", *dir ? dir : NULL, 0)) < 0) return fail_kept();
  list.sock = data;
  while (read_line(&list, c->timeout, line, sizeof line))
    if (parse_listing(line, &entry) && fnmatch(pattern, entry.name, 0) == 0) {
      found = realloc(found, sizeof(FIND_DATA) * (count + 1));
      found[count++] = entry;
    }
  if (!ftp_finish(c, data) || count == 0) {
    free(found);
    return count ? fail_kept() : fail(ERROR_NO_MORE_FILES);
  }
  find = new_handle(H_FIND, h, c->timeout);
  f = get(find, H_FIND);
  f->found = found;
  f->count = count;
  f->next = 1;
  *first = found[0];
  return find;
}

EXPORT BOOL InternetFindNextFile(intptr_t h, FIND_DATA *next)
{
  handle_t *f = get(h, H_FIND);

  if (f == NULL) return fail(ERROR_INVALID_HANDLE);
  if (f->next >= f->count) return fail(ERROR_NO_MORE_FILES);
  *next = f->found[f->next++];
  return 1;
}

/* --- HTTP --- */

/* The value of a response header, in a buffer of the thread's; NULL when absent. */
static const char *header(handle_t *r, const char *name)
{
  static __thread char value[1024];
  size_t n = strlen(name);

  for (const char *p = r->headers; p && *p; p = strchr(p, '\n') ? strchr(p, '\n') + 1 : NULL)
    if (strncasecmp(p, name, n) == 0 && p[n] == ':') {
      p += n + 1;
      while (*p == ' ' || *p == '\t') p++;
      snprintf(value, sizeof value, "%.*s", (int)strcspn(p, "\r\n"), p);
      return value;
    }
  return NULL;
}

/* Splits an http:// address into host, port and path; 0 with the error for any other. */
static int split_url(const char *url, char *host, size_t cb, int *port, char *path, size_t pcb, int *err)
{
  const char *p, *end, *colon;

  if (strncasecmp(url, "http://", 7) != 0) {
    *err = strstr(url, "://") ? ERROR_INTERNET_UNRECOGNIZED_SCHEME : ERROR_INTERNET_INVALID_URL;
    return 0;
  }
  p = url + 7;
  end = p + strcspn(p, "/?#");
  colon = memchr(p, ':', (size_t)(end - p));
  *port = colon ? atoi(colon + 1) : 80;
  snprintf(host, cb, "%.*s", (int)((colon ? colon : end) - p), p);
  snprintf(path, pcb, "%s%.*s", *end == '/' ? "" : "/", (int)strcspn(end, "#"), end);
  *err = ERROR_INTERNET_INVALID_URL;
  return host[0] != '\0' && *port > 0;
}

EXPORT intptr_t InternetOpenUrlA(intptr_t session, const char *url, const char *headers, DWORD length,
                                 DWORD flags, intptr_t context)
{
  handle_t *s = get(session, H_SESSION), *r;
  char address[2048], host[256], path[2048], line[4096], *request;
  int port, err, sock, status;
  size_t used;
  const char *value;
  intptr_t h;

  (void)context;
  if (s == NULL) return fail(ERROR_INVALID_HANDLE);
  snprintf(address, sizeof address, "%s", url ? url : "");
  for (int redirects = 0;; redirects++) {
    if (!split_url(address, host, sizeof host, &port, path, sizeof path, &err)) return fail(err);
    if ((sock = connect_host(host, port, s->timeout, &err)) < 0) return fail(err);
    h = new_handle(H_HTTP, session, s->timeout);
    r = get(h, H_HTTP);
    r->in.sock = sock;
    if (port != 80) snprintf(host + strlen(host), sizeof host - strlen(host), ":%d", port);
    if (headers == NULL) length = 0;
    else if (length == (DWORD)-1) length = (DWORD)strlen(headers);
    if (asprintf(&request, "GET %s HTTP/1.1\r\nHost: %s\r\nConnection: close\r\n%.*s%s\r\n", path, host,
                 (int)length, headers ? headers : "", length && headers[length - 1] != '\n' ? "\r\n" : "") < 0)
      request = NULL;
    status = 0;
    if (request && send_all(sock, request, strlen(request)) && read_line(&r->in, r->timeout, line, sizeof line) &&
        strncmp(line, "HTTP/", 5) == 0)
      status = atoi(line + strcspn(line, " "));
    free(request);
    /* The headers, one "Name: value" a line, up to the blank line. */
    used = 0;
    while (status && read_line(&r->in, r->timeout, line, sizeof line) && line[0]) {
      r->headers = realloc(r->headers, used + strlen(line) + 3);
      used += (size_t)sprintf(r->headers + used, "%s\r\n", line);
    }
    if (status == 0) {
      InternetCloseHandle(h);
      return fail(ERROR_INTERNET_CONNECTION_ABORTED);
    }
    value = header(r, "Location");
    if ((status == 301 || status == 302 || status == 303 || status == 307 || status == 308) && value &&
        !(flags & INTERNET_FLAG_NO_AUTO_REDIRECT) && redirects < 10) {
      if (value[0] == '/') snprintf(line, sizeof line, "http://%s%s", host, value);
      else snprintf(line, sizeof line, "%s", value);
      snprintf(address, sizeof address, "%s", line);
      InternetCloseHandle(h);
      continue;
    }
    value = header(r, "Transfer-Encoding");
    r->chunked = value && strcasestr(value, "chunked");
    value = header(r, "Content-Length");
    r->left = r->chunked ? 0 : (value ? atoll(value) : -1);
    r->done = status == 204 || status == 304 || (!r->chunked && r->left == 0);
    return h;
  }
}

/* Reads the body until buf is full or the body ends; the end reads as 0 bytes. */
static BOOL http_read(handle_t *r, char *buf, DWORD size, DWORD *read)
{
  char line[256];
  DWORD total = 0;

  while (!r->done && total < size) {
    int avail;
    long long n;

    if (r->chunked && r->left == 0) {
      /* Next chunk: its size in hexadecimal; size 0 ends the body after the trailer lines. */
      do {
        if (!read_line(&r->in, r->timeout, line, sizeof line)) return fail(ERROR_INTERNET_CONNECTION_ABORTED);
      } while (line[0] == '\0');
      if ((r->left = strtoll(line, NULL, 16)) == 0) {
        while (read_line(&r->in, r->timeout, line, sizeof line) && line[0]) continue;
        r->done = 1;
        break;
      }
    }
    if ((avail = fill(&r->in, r->timeout)) < 0) return fail(ERROR_INTERNET_TIMEOUT);
    if (avail == 0) {
      r->done = 1;
      break;
    }
    n = avail;
    if (n > size - total) n = size - total;
    if (r->left >= 0 && n > r->left) n = r->left;
    memcpy(buf + total, r->in.buf + r->in.pos, (size_t)n);
    r->in.pos += (int)n;
    total += (DWORD)n;
    if (r->left > 0) r->left -= n;
    if (!r->chunked && r->left == 0) r->done = 1;
  }
  *read = total;
  return 1;
}

EXPORT BOOL HttpQueryInfoA(intptr_t h, DWORD level, void *buf, DWORD *length, DWORD *index)
{
  handle_t *r = get(h, H_HTTP);
  const char *value;
  size_t n;

  (void)index;
  if (r == NULL) return fail(ERROR_INVALID_HANDLE);
  if ((level & 0xFFFF) != HTTP_QUERY_CONTENT_LENGTH || (value = header(r, "Content-Length")) == NULL)
    return fail(ERROR_HTTP_HEADER_NOT_FOUND);
  if (level & HTTP_QUERY_FLAG_NUMBER) {
    if (*length < sizeof(int32_t)) return fail(ERROR_INSUFFICIENT_BUFFER);
    *(int32_t *)buf = atoi(value);
    *length = sizeof(int32_t);
    return 1;
  }
  n = strlen(value);
  if (*length <= n) {
    *length = (DWORD)n + 1;
    return fail(ERROR_INSUFFICIENT_BUFFER);
  }
  memcpy(buf, value, n + 1);
  *length = (DWORD)n;
  return 1;
}

/* --- Reading and closing any handle --- */

EXPORT BOOL InternetReadFile(intptr_t h, void *buf, DWORD size, DWORD *read)
{
  handle_t *o = get(h, 0);
  ssize_t n;

  *read = 0;
  if (o == NULL) return fail(ERROR_INVALID_HANDLE);
  if (o->type == H_HTTP) return http_read(o, buf, size, read);
  if (o->type != H_FTP_FILE) return fail(ERROR_INTERNET_INCORRECT_HANDLE_TYPE);
  if (!wait_for(o->data, POLLIN, o->timeout)) return fail(ERROR_INTERNET_TIMEOUT);
  if ((n = recv(o->data, buf, size, 0)) < 0) return fail(ERROR_INTERNET_CONNECTION_ABORTED);
  *read = (DWORD)n;
  return 1;
}

EXPORT BOOL InternetCloseHandle(intptr_t h)
{
  handle_t *o = get(h, 0), *c;
  int ok = 1;

  if (o == NULL) return fail(ERROR_INVALID_HANDLE);
  switch (o->type) {
  case H_FTP_FILE:
    /* Ends the transfer: an upload is complete, the server confirms it. */
    if ((c = get(o->parent, H_FTP)) != NULL) {
      ok = ftp_finish(c, o->data);
      c->busy = 0;
    } else {
      close(o->data);
    }
    break;
  case H_FTP:
    ftp_cmd(o, "QUIT");
    close(o->in.sock);
    break;
  case H_HTTP:
    close(o->in.sock);
    free(o->headers);
    break;
  case H_FIND:
    free(o->found);
    break;
  }
  drop(h);
  return ok ? 1 : fail_kept();
}
