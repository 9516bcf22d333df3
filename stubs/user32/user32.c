/*
 * Stand-in for Windows' user32.dll, which is not to be had: Mono loads it as libuser32.so from
 * the folder of SyncSAV.exe. It exports GetForegroundWindow only and answers 0, the handle Mono
 * gives every other process's main window, so a running game counts as the window in front.
 */
int GetForegroundWindow(void)
{
    return 0;
}
