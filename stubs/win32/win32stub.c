/* Stand-in for the Windows DLL functions Subs Player 2 P/Invokes on the paths it runs here (user32: SendMessage,
   ReleaseCapture, GetActiveWindow, EnumDisplaySettingsA; dwmapi: DwmSetWindowAttribute), for Mono on
   Linux: built by SubsPlayer2.vbproj with gcc as libwin32stub.so and mapped by the dllmap in
   SubsPlayer2.exe.config. There is no Windows window manager here, so nothing is done and each returns
   what Windows returns when it does nothing. */
#include <stdint.h>

intptr_t SendMessage(void *hWnd, int msg, int wParam, int lParam) { return 0; } /* LRESULT 0: not handled */
int ReleaseCapture(void) { return 0; }                                        /* FALSE: no capture released */
void *GetActiveWindow(void) { return 0; }                                     /* NULL: no active window */
int EnumDisplaySettingsA(const char *device, int mode, void *devMode) { return 0; } /* FALSE, DEVMODE untouched */
int DwmSetWindowAttribute(void *hWnd, int attribute, const void *value, int size)
{
    return (int)0x80070057; /* E_INVALIDARG: attribute not supported, nothing set */
}
