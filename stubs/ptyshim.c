/* Stand-in for a serial port's modem lines, loaded with LD_PRELOAD. A pty that stands in for
 * the ADunit's port has no DTR or RTS, so the kernel refuses the modem-line ioctls with ENOTTY
 * and Mono's SerialPort.Open fails. Here those four requests succeed instead; all else passes. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real)(int, unsigned long, void *);
    va_list ap;
    va_start(ap, request);
    void *arg = va_arg(ap, void *);
    va_end(ap);
    if (!real)
        real = (int (*)(int, unsigned long, void *))dlsym(RTLD_NEXT, "ioctl");
    int r = real(fd, request, arg);
    if (r == -1 && errno == ENOTTY && (request == TIOCMGET || request == TIOCMSET ||
                                       request == TIOCMBIS || request == TIOCMBIC))
        return 0;
    return r;
}
