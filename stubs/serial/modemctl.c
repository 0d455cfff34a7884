/*
 * Stand-in for the modem-control lines of the radio's serial port (COM1). Mono's SerialPort opens
 * a pseudo-terminal but fails when it sets DTR or RTS on it ("Inappropriate ioctl for device").
 * Loaded with LD_PRELOAD, this lets those modem-control ioctls succeed on a pseudo-terminal and
 * reports the carrier, DSR and CTS lines as up; every other ioctl goes through unchanged.
 */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real_ioctl)(int, unsigned long, ...);
    va_list ap;
    void *arg;
    int result;

    va_start(ap, request);
    arg = va_arg(ap, void *);
    va_end(ap);
    if (!real_ioctl)
        real_ioctl = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");
    result = real_ioctl(fd, request, arg);
    if (result < 0 && errno == ENOTTY &&
        (request == TIOCMGET || request == TIOCMSET || request == TIOCMBIS || request == TIOCMBIC)) {
        if (request == TIOCMGET && arg)
            *(int *)arg = TIOCM_CAR | TIOCM_DSR | TIOCM_CTS;
        errno = 0;
        return 0;
    }
    return result;
}
