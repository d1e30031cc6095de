/* Stand-in for the Windows user32.dll entry points the suite calls by P/Invoke, built as libuser32.so
   for Mono. Mono's WinForms windows are not Win32 windows, so a message sent to a handle has no
   receiver here: SendMessage returns 0, as Win32 does for an unhandled scroll message. */
void *SendMessage(void *hWnd, int msg, void *wParam, void *lParam) { return 0; }
