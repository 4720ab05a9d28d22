/* STAND-IN helper for the KLS_M1 card stand-in: an LD_PRELOAD library for Mono's SerialPort.
 * A pseudo-terminal has no modem lines, so the kernel answers TIOCMGET, TIOCMSET, TIOCMBIS
 * and TIOCMBIC with ENOTTY and Mono's SerialPort.Open fails. Here just those calls succeed
 * on ENOTTY, TIOCMGET reporting no line set; every other call goes through unchanged. */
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
    int rc;

    va_start(ap, request);
    arg = va_arg(ap, void *);
    va_end(ap);
    if (!real_ioctl)
        real_ioctl = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");
    rc = real_ioctl(fd, request, arg);
    if (rc == -1 && errno == ENOTTY &&
        (request == TIOCMGET || request == TIOCMSET || request == TIOCMBIS || request == TIOCMBIC)) {
        if (request == TIOCMGET && arg)
            *(int *)arg = 0;
        errno = 0;
        return 0;
    }
    return rc;
}
