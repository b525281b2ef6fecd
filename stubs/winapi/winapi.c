/* Stand-in for the Windows DLL calls that the code declares (user32.dll: SetForegroundWindow,
   ShowWindow; winmm.dll: timeGetTime). Windows is the host and is not rebuilt here: the window
   calls report success and bring no window forward; timeGetTime gives real milliseconds from a
   monotonic clock. Mono reaches it through the dllmap in part.exe.config and update.dll.config. */
#include <stdint.h>
#include <time.h>

int SetForegroundWindow(void *hWnd) { return 1; }

int ShowWindow(void *hWnd, int nCmdShow) { return 1; }

uint32_t timeGetTime(void)
{
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC, &ts);
    return (uint32_t)(ts.tv_sec * 1000u + ts.tv_nsec / 1000000);
}
