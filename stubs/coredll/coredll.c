/*
 * Stand-in for Windows CE's coredll.dll, built as libcoredll.so and copied beside each game's exe.
 * Only the functions that the games import and call: there is no power manager, idle timer or GDI
 * renderer on this machine, and the screen is a desktop's at 96 dots per inch.
 */
#include <stdint.h>

#define LOGPIXELSX 88
#define LOGPIXELSY 90

/* Power requirement for a device (the backlight): granted, with a dummy handle. */
void *SetPowerRequirement(const uint16_t *device, int state, uint32_t flags, void *system_state, uint64_t state_flags)
{
    (void)device; (void)state; (void)flags; (void)system_state; (void)state_flags;
    return (void *)1;
}

/* Gives a power requirement back: there is nothing to give back here. */
int ReleasePowerRequirement(void *handle)
{
    (void)handle;
    return 0;
}

/* Keeps the device from suspending: nothing suspends here. */
void SystemIdleTimerReset(void)
{
}

/* Device capabilities of a display context: the pixels per logical inch. */
int GetDeviceCaps(void *hdc, int index)
{
    (void)hdc;
    if (index == LOGPIXELSX || index == LOGPIXELSY)
        return 96;
    return 0;
}

/* Blends one display context into another. There is no GDI renderer behind the contexts here,
 * so the stand-in does nothing and reports success: the picture stays as it is. */
int AlphaBlend(void *hdc_dest, int x_dest, int y_dest, int cx_dest, int cy_dest,
               void *hdc_src, int x_src, int y_src, int cx_src, int cy_src, uint32_t blend_function)
{
    (void)hdc_dest; (void)x_dest; (void)y_dest; (void)cx_dest; (void)cy_dest;
    (void)hdc_src; (void)x_src; (void)y_src; (void)cx_src; (void)cy_src; (void)blend_function;
    return 1;
}
