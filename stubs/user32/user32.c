/*
 * user32.c - a plain stand-in for the two functions of Windows' user32.dll that Padrón calls
 * (ReleaseCapture and SendMessage), which do not exist outside Windows. The forms call them to
 * let the user drag a borderless window by its background; here they do nothing, so a press on
 * a form's background leaves the window where it is instead of ending the program.
 *
 * Built as "user32.DLL" (the name the forms' declarations give), which Mono loads when it lies
 * beside Padron.exe.
 */

int ReleaseCapture(void)
{
    return 1;
}

long SendMessage(void *hWnd, unsigned int msg, long wParam, long lParam)
{
    (void)hWnd;
    (void)msg;
    (void)wParam;
    (void)lParam;
    return 0;
}
