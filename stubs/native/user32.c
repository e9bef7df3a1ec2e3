/* Stand-in for the Windows window manager calls of Form1_MouseMove (SendMessageA, ReleaseCapture):
   built as libuser32.so into the program's folder. There is no Windows window to move here, so
   both only report success. */
int SendMessageA(void *hwnd, int msg, int wparam, int lparam) { return 1; }
int ReleaseCapture(void) { return 1; }
