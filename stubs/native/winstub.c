/*
 * Stand-in for the Windows DLLs that MOS2016's NativeMethods declares (user32, gdi32,
 * advapi32, shcore) and for the vendor helper DLLs (ECISKUtil, VALVITIXUtil), so that the
 * program runs under Mono on Linux. MOS2016.exe.config maps those DLL names to this library.
 * It answers plainly: there are no other windows, the screen has 96 dpi, the clipboard is
 * cleared, registry keys are not found, no other application runs and no process is killed.
 */
#include <stdint.h>
#include <stddef.h>

typedef uint16_t wchar;
typedef int (*enum_proc)(void *hwnd, int32_t *lparam);

#define ERROR_FILE_NOT_FOUND 2

/* user32: windows */
void *FindWindow(const wchar *cls, const wchar *title) { return NULL; }
void *FindWindowEx(void *parent, void *after, const wchar *cls, const wchar *title) { return NULL; }
int32_t GetWindowText(void *hwnd, wchar *buf, int32_t max) { if (buf && max > 0) buf[0] = 0; return 0; }
int32_t GetClassName(void *hwnd, wchar *buf, int32_t max) { if (buf && max > 0) buf[0] = 0; return 0; }
int32_t IsWindow(void *hwnd) { return 0; }
int32_t IsWindowVisible(void *hwnd) { return 0; }
int32_t EnableWindow(void *hwnd, int32_t enable) { return 0; }
int32_t ShowWindow(void *hwnd, int32_t cmd) { return 0; }
int32_t MoveWindow(void *hwnd, int32_t x, int32_t y, int32_t w, int32_t h, int32_t repaint) { return 0; }
int32_t GetWindowRect(void *hwnd, void *rect) { return 0; }
int32_t GetWindowPlacement(void *hwnd, void *placement) { return 0; }
int32_t SetForegroundWindow(void *hwnd) { return 0; }
void *GetForegroundWindow(void) { return NULL; }
void *SetParent(void *child, void *parent) { return NULL; }
void *GetSystemMenu(void *hwnd, int32_t revert) { return NULL; }
int32_t RemoveMenu(void *menu, int32_t position, int32_t flags) { return 0; }
int32_t EnumThreadWindows(int32_t thread, enum_proc proc, int32_t *lparam) { return 1; }
int32_t GetWindowThreadProcessId(void *hwnd, int32_t *pid) { if (pid) *pid = 0; return 0; }
int32_t PostMessage(void *hwnd, int32_t msg, int32_t wparam, int32_t lparam) { return 0; }
int32_t SendMessage(void *hwnd, int32_t msg, int32_t wparam, int32_t lparam) { return 0; }

/* user32: clipboard (nothing held, so clearing succeeds) */
int32_t OpenClipboard(void *owner) { return 1; }
int32_t EmptyClipboard(void) { return 1; }
int32_t CloseClipboard(void) { return 1; }

/* user32, gdi32, shcore: the screen, at 96 dpi */
void *GetDC(void *hwnd) { return (void *)1; }
int32_t ReleaseDC(void *hwnd, void *hdc) { return 1; }
int32_t GetDeviceCaps(void *hdc, int32_t index) { return (index == 88 || index == 90) ? 96 : 0; }
int32_t SetProcessDpiAwareness(int32_t value) { return 0; }

/* advapi32: no registry here */
int32_t RegCreateKeyEx(int32_t key, const wchar *sub, int32_t res, const wchar *cls, int32_t opt,
                       int32_t sam, void *sec, int32_t *result, int32_t disp) { return ERROR_FILE_NOT_FOUND; }
int32_t RegSetValueEx(void *key, const wchar *name, int32_t res, int32_t type, const wchar *data, int32_t size) { return ERROR_FILE_NOT_FOUND; }
int32_t RegOpenKeyEx(int32_t key, const wchar *sub, int32_t opt, int32_t sam, void **result) { if (result) *result = NULL; return ERROR_FILE_NOT_FOUND; }
int32_t RegQueryValueEx(void *key, const wchar *name, int32_t res, int32_t *type, int32_t *data, int32_t *size) { return ERROR_FILE_NOT_FOUND; }
int32_t RegCloseKey(void *key) { return 0; }

/* vendor helpers: no other application runs, no process is killed */
int32_t ECISKUtilIsOtherAppRun(void) { return 1; }
int32_t ECISKUtilKillProcess(const wchar *name) { return 0; }
int32_t VALVITIXUtilKillProcess(const wchar *name) { return 0; }
int32_t VALVITIXUtilSendEsc(int32_t hwnd) { return 0; }
