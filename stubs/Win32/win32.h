/* Stand-in for the Windows API under Mono: declarations shared by the stand-in's files.
 * The library answers the Declare/DllImport calls of the project's parts on Linux. Win32
 * error codes are handed back through errno, which Mono reads after each call made with
 * SetLastError (every VB Declare) and returns from Marshal.GetLastWin32Error. */
#ifndef GARMEREX_WIN32_H
#define GARMEREX_WIN32_H

#define _GNU_SOURCE

#include <errno.h>
#include <stddef.h>
#include <stdint.h>

#define EXPORT __attribute__((visibility("default")))

typedef int BOOL;
typedef uint32_t DWORD;

/* Win32 error codes the stand-in reports. */
enum {
  ERROR_FILE_NOT_FOUND = 2, ERROR_PATH_NOT_FOUND = 3, ERROR_ACCESS_DENIED = 5,
  ERROR_INVALID_HANDLE = 6, ERROR_NO_MORE_FILES = 18, ERROR_FILE_EXISTS = 80,
  ERROR_INVALID_PARAMETER = 87, ERROR_INSUFFICIENT_BUFFER = 122, ERROR_MOD_NOT_FOUND = 126,
  ERROR_BAD_EXE_FORMAT = 193, ERROR_MR_MID_NOT_FOUND = 317, ERROR_PRIVILEGE_NOT_HELD = 1314,
  ERROR_INVALID_WINDOW_HANDLE = 1400, ERROR_INVALID_PRINTER_NAME = 1801,
  ERROR_INTERNET_TIMEOUT = 12002, ERROR_INTERNET_EXTENDED_ERROR = 12003,
  ERROR_INTERNET_INVALID_URL = 12005, ERROR_INTERNET_UNRECOGNIZED_SCHEME = 12006,
  ERROR_INTERNET_NAME_NOT_RESOLVED = 12007, ERROR_INTERNET_INVALID_OPTION = 12009,
  ERROR_INTERNET_INCORRECT_USER_NAME = 12013, ERROR_INTERNET_INCORRECT_PASSWORD = 12014,
  ERROR_INTERNET_INCORRECT_HANDLE_TYPE = 12018, ERROR_INTERNET_CANNOT_CONNECT = 12029,
  ERROR_INTERNET_CONNECTION_ABORTED = 12030, ERROR_FTP_TRANSFER_IN_PROGRESS = 12110,
  ERROR_HTTP_HEADER_NOT_FOUND = 12150
};

/* Module handles GetModuleHandle gives for the libraries this stand-in answers for. */
enum { MODULE_KERNEL32 = 1, MODULE_USER32, MODULE_WININET };

/* A Windows file name (backslashes, letters in any case) as the path of an existing file
 * here, or, where none exists, with its folders resolved and the rest as given. */
void win32_path(const char *name, char *out, size_t cb);

#endif
