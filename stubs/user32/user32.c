/* Stand-in for the two user32.dll functions that the nodes call (no Windows here):
   SendMessage does nothing and answers 0; GetWindowThreadProcessId takes the window handle for the
   process id, as the run-server stand-in hands out its process id as its window handle. */
#include <stdint.h>

intptr_t SendMessage(intptr_t hwnd, int msg, int wparam, int *lparam) { return 0; }

int GetWindowThreadProcessId(intptr_t hwnd, int *pid) { *pid = (int)hwnd; return 1; }
