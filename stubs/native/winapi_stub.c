/* Stand-in for the Windows calls that GPSMoviePlayer declares (User32.dll RegisterHotKey and
 * UnregisterHotKey, kernel32 Sleep). Mono reaches it through the dllmap entries in
 * src/App.config. There are no global hotkeys here: the hotkey calls report success and deliver
 * nothing. Sleep sleeps the given milliseconds. */
#include <stdint.h>
#include <unistd.h>

int RegisterHotKey(void *hwnd, int id, int fsModifiers, int vk) { return 1; }

int UnregisterHotKey(void *hwnd, int id) { return 1; }

/* dwMilliseconds is a 32-bit DWORD, declared As Integer by the form. */
void Sleep(uint32_t dwMilliseconds) { usleep((useconds_t)dwMilliseconds * 1000); }
