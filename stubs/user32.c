/* Stand-in for the user32 device-notification calls, for running under Mono on Linux (found as
 * libuser32.so). Registration hands out a handle; no device events ever arrive here. */
#include <stdint.h>

static intptr_t next_handle = 0x1000;

void *RegisterDeviceNotificationA(void *recipient, void *filter, int flags) {
    (void)recipient; (void)filter; (void)flags;
    return (void *)(next_handle++);
}

int UnregisterDeviceNotification(void *handle) {
    return handle != 0;
}
