/* Stand-in for the Windows dwmapi.dll (Desktop Window Manager), built as libdwmapi.so for Mono.
   X11 has no glass frame to extend into the client area: the call succeeds and leaves the window as is. */
int DwmExtendFrameIntoClientArea(void *hWnd, const void *pMarInset) { return 0; /* S_OK */ }
