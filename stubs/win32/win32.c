/*
 * Stand-in for the Windows system DLLs (user32.dll, urlmon.dll) under Mono.
 * Built to libwin32.so and mapped with <dllmap> in a program's .config.
 * Each function bears its Windows name and does what a harmless call does:
 * there is no Windows window manager here, so no handle is a Windows window.
 * Holds only the calls that stop a program's start or one of its jobs.
 */
#include <stdint.h>

typedef void *HWND;

/* urlmon: a feature switch for the browser control; S_OK. */
int CoInternetSetFeatureEnabled(int feature, int flags, int enable) { return 0; }

/* user32 */
int IsWindow(HWND hwnd) { return 0; }
HWND GetDesktopWindow(void) { return 0; }
int SetForegroundWindow(HWND hwnd) { return 0; }
intptr_t SetWindowLongA(HWND hwnd, int index, intptr_t value) { return 0; }
int BringWindowToTop(HWND hwnd) { return 0; }
/* user32: joins the clipboard viewer chain; there is no next viewer. */
HWND SetClipboardViewer(HWND hwnd) { return 0; }
