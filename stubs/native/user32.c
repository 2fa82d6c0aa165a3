/* Stand-in for the two user32 functions that Setup calls to drag its borderless window,
 * ReleaseCapture and SendMessageA; Mono has neither. A plain replacement built as libuser32.so:
 * there is no window manager here to move the window, so both calls do nothing and return 0. */
int ReleaseCapture(void)
{
    return 0;
}

int SendMessageA(int hwnd, int msg, int wparam, int lparam)
{
    return 0;
}
