/* user32.dll の代替 (stubs/): Mono には user32.dll が無いため、DisplayDevice.vb が呼ぶ
   EnumDisplayDevicesA だけを X サーバーの画面から答える。ビルドが e-haSaver.exe の横に
   libuser32.so として置く (Windows では本物の user32.dll が先に見つかる)。
   デバイス名は Mono の Screen.DeviceName と同じ名前を "\\.\" の後ろに付けたもの。 */
#include <stdio.h>
#include <X11/Xlib.h>
#include <X11/extensions/Xinerama.h>

/* DisplayDevice.vb の DISPLAY_DEVICE (Ansi, 424 バイト) と同じ並び */
typedef struct {
    int cb;
    char DeviceName[32];
    char DeviceString[128];
    int StateFlags;
    char DeviceID[128];
    char DeviceKey[128];
} DISPLAY_DEVICEA;

int EnumDisplayDevicesA(const char *lpDevice, unsigned int iDevNum, DISPLAY_DEVICEA *dd, unsigned int dwFlags)
{
    Display *dpy;
    XineramaScreenInfo *screens = NULL;
    int count = 0, width = 0, height = 0;

    if (lpDevice != NULL || dd == NULL || (dpy = XOpenDisplay(NULL)) == NULL)
        return 0;
    if (XineramaIsActive(dpy))
        screens = XineramaQueryScreens(dpy, &count);
    if (screens != NULL && (int)iDevNum < count) {
        width = screens[iDevNum].width;
        height = screens[iDevNum].height;
        snprintf(dd->DeviceName, sizeof dd->DeviceName, "\\\\.\\Display %u", iDevNum);
    } else if (screens == NULL && iDevNum == 0) {
        /* Xinerama が無いとき、Mono は画面を一つだけ "Mono MWF Primary Display" と呼ぶ */
        width = DisplayWidth(dpy, DefaultScreen(dpy));
        height = DisplayHeight(dpy, DefaultScreen(dpy));
        count = 1;
        snprintf(dd->DeviceName, sizeof dd->DeviceName, "\\\\.\\Mono MWF Primary Display");
    }
    if (screens != NULL)
        XFree(screens);
    XCloseDisplay(dpy);
    if ((int)iDevNum >= count)
        return 0;

    snprintf(dd->DeviceString, sizeof dd->DeviceString, "X Screen %u (%dx%d)", iDevNum, width, height);
    dd->StateFlags = iDevNum == 0 ? 5 : 1; /* 1: デスクトップに接続, 4: プライマリ */
    dd->DeviceID[0] = '\0';
    dd->DeviceKey[0] = '\0';
    return 1;
}
