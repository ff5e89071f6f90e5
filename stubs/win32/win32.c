/* Stand-in for the Windows DLLs winmm.dll and user32.dll, which Mono looks for as libwinmm.so and
   libuser32.so beside the program. It plays no sound and hands out no device context: it only lets
   the calls return so that the program goes on as it does on Windows. */
#include <stdint.h>

int PlaySound(const char *sound, int module, int flags) { return 1; }
int PlaySoundA(const char *sound, int module, int flags) { return 1; }
intptr_t GetWindowDC(intptr_t hwnd) { return 0; }
