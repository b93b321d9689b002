/*
 * Stand-in for the two Windows calls that the programs declare and Mono cannot find:
 * user32's GetLastInputInfo (Frm_Menu's idle time) and kernel32's SetThreadExecutionState
 * (Frm_Painel keeps the display on). Not part of the programs: Windows is their host. Mono maps
 * the two entries here through the <dllmap> of each program's .exe.config.
 */
#include <stdint.h>
#include <time.h>
#include <X11/Xlib.h>
#include <X11/extensions/scrnsaver.h>

typedef struct {
    uint32_t cbSize;
    uint32_t dwTime;
} LASTINPUTINFO;

/* Environment.TickCount under Mono counts the milliseconds of CLOCK_MONOTONIC; the coarse reading of
 * that clock is never ahead of it, so the input tick is never later than the caller's TickCount. */
static uint32_t tick_count(void)
{
    struct timespec t;
    clock_gettime(CLOCK_MONOTONIC_COARSE, &t);
    return (uint32_t)((uint64_t)t.tv_sec * 1000u + (uint64_t)t.tv_nsec / 1000000u);
}

/* dwTime: the tick of the last keyboard or mouse input, from the X server's idle time. */
int GetLastInputInfo(LASTINPUTINFO *plii)
{
    static Display *display;
    int evento, erro;
    XScreenSaverInfo *info;

    if (plii == 0 || plii->cbSize != sizeof(LASTINPUTINFO))
        return 0;
    if (display == 0)
        display = XOpenDisplay(0);
    if (display == 0 || !XScreenSaverQueryExtension(display, &evento, &erro))
        return 0;

    info = XScreenSaverAllocInfo();
    if (info == 0)
        return 0;
    XScreenSaverQueryInfo(display, DefaultRootWindow(display), info);
    plii->dwTime = tick_count() - (uint32_t)info->idle;
    XFree(info);
    return 1;
}

/* Keeps the requested flags and returns the previous ones, as Windows does. */
uint32_t SetThreadExecutionState(uint32_t esFlags)
{
    static uint32_t atual;
    uint32_t anterior = atual;
    atual = esFlags;
    return anterior;
}
