/* Stand-in for user32.dll under Mono on Linux, built as libuser32.so beside App.exe. It holds the
   one function the App calls, LockWindowUpdate; with no Windows redraw lock to take, it reports
   success. */
int LockWindowUpdate(void *hWndLock)
{
    (void)hWndLock;
    return 1;
}
