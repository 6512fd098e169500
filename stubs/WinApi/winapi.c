/*
 * Stand-in for the Windows API entry points the core calls (user32, ntdll RtlGetVersion,
 * wininet InternetGetConnectedState), mapped onto this library by Mono dllmap entries. It
 * answers as Windows would for this process's own windows: the Office stand-in runs inside this
 * process, so every window belongs to it; moving, ordering and foregrounding succeed and change
 * nothing; no window is found by title.
 * Strings: Mono marshals CharSet.Auto and Ansi as UTF-8 char strings on Linux.
 */
#include <stdint.h>
#include <stdio.h>
#include <string.h>
#include <unistd.h>
#include <sys/syscall.h>
#include <sys/utsname.h>

typedef void *HWND;
typedef int32_t BOOL;

/* The process and calling thread own every window here. */
int32_t GetWindowThreadProcessId(HWND hwnd, int32_t *processId)
{
    if (processId)
        *processId = (int32_t)getpid();
    return (int32_t)syscall(SYS_gettid);
}

BOOL SetForegroundWindow(HWND hwnd) { return 1; }
BOOL SetWindowPos(HWND hwnd, HWND after, int32_t x, int32_t y, int32_t cx, int32_t cy, int32_t flags) { return 1; }
BOOL IsWindowEnabled(HWND hwnd) { return 1; }

/* No messages are handled, so each returns 0. */
intptr_t SendMessage(HWND hwnd, uint32_t msg, intptr_t wParam, intptr_t lParam) { return 0; }

/* No window is known by title or relation. */
HWND FindWindow(const char *className, const char *windowName) { return NULL; }
HWND FindWindowEx(HWND parent, HWND childAfter, const char *className, const char *windowName) { return NULL; }
HWND GetWindow(HWND hwnd, uint32_t cmd) { return NULL; }

/* Windows here carry no title text. */
int32_t GetWindowTextLength(HWND hwnd) { return 0; }
int32_t GetWindowText(HWND hwnd, char *text, int32_t maxCount)
{
    if (text && maxCount > 0)
        text[0] = '\0';
    return 0;
}

/* Setting a window long keeps nothing (nothing reads one back) and returns 0, no previous value. */
int32_t SetWindowLong(HWND hwnd, int32_t index, int32_t value) { return 0; }
intptr_t SetWindowLongPtr(HWND hwnd, int32_t index, intptr_t value) { return 0; }

/* The running kernel's version (uname), in the header of RTL_OSVERSIONINFO(EX)W. */
int32_t RtlGetVersion(uint32_t *info)
{
    struct utsname u;
    unsigned major = 0, minor = 0, build = 0;
    if (uname(&u) == 0)
        sscanf(u.release, "%u.%u.%u", &major, &minor, &build);
    info[1] = major;
    info[2] = minor;
    info[3] = build;
    info[4] = 2; /* VER_PLATFORM_WIN32_NT */
    memset(&info[5], 0, 2); /* empty szCSDVersion */
    return 0; /* STATUS_SUCCESS */
}

/* Update files are served on this machine, so it is connected (INTERNET_CONNECTION_LAN). */
BOOL InternetGetConnectedState(int32_t *flags, int32_t reserved)
{
    if (flags)
        *flags = 0x02;
    return 1;
}
