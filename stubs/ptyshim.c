/* Stand-in for the modem-control lines of the UM400 logger's cable. A pseudo-terminal has none,
 * so TIOCMGET, TIOCMSET, TIOCMBIS and TIOCMBIC fail on it and Mono's SerialPort.Open gives up with
 * "Inappropriate ioctl for device". Loaded with LD_PRELOAD, this lets those calls succeed on a
 * terminal, with CTS and DSR up. Built by line.sh. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <stdarg.h>
#include <sys/ioctl.h>
#include <unistd.h>

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real_ioctl)(int, unsigned long, ...);
    va_list ap;
    va_start(ap, request);
    void *arg = va_arg(ap, void *);
    va_end(ap);
    if (!real_ioctl)
        real_ioctl = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");
    int result = real_ioctl(fd, request, arg);
    if (result < 0 && isatty(fd) && (request == TIOCMGET || request == TIOCMSET ||
                                     request == TIOCMBIS || request == TIOCMBIC)) {
        if (request == TIOCMGET)
            *(int *)arg = TIOCM_CTS | TIOCM_DSR;
        return 0;
    }
    return result;
}
