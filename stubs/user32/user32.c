/* Stand-in for Windows' user32, not the real thing: only FlashWindow, which the chat window calls
   for each new line. X11 has no caption flash, so it does nothing and returns 0. Built as
   libuser32.so beside ChatClient.exe, where Mono looks for "user32". */
int FlashWindow(int hwnd, int bInvert)
{
    (void)hwnd;
    (void)bInvert;
    return 0;
}
