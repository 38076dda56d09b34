/*
 * Stand-in for the Windows user32 call AnimateWindow, which has no counterpart here. The
 * window is shown by Windows Forms as usual; this only reports success.
 * Build: gcc -shared -fPIC -O2 -o libUser32.so User32.c
 */
int AnimateWindow(int hWnd, int dwTime, int dwFlags)
{
    (void)hWnd;
    (void)dwTime;
    (void)dwFlags;
    return 1;
}
