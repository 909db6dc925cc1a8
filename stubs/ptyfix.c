/* Stand-in support for the virtual serial line (not part of the program).
 * Mono's SerialPort cannot open a pseudo terminal as it is: the modem-line
 * ioctls fail with ENOTTY, and a pty drops even parity so tcsetattr reports
 * failure.  Loaded with LD_PRELOAD, this treats the first as success and
 * asks the pty for no parity, which it can give.  And where a closed serial
 * port receives nothing, a pty keeps what arrived while it was closed (the
 * board's answer to a stop code sent just before closing): SerialPort sets
 * the line up when it opens, and then that input is dropped. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>
#include <termios.h>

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
        real_ioctl = dlsym(RTLD_NEXT, "ioctl");
    rc = real_ioctl(fd, request, arg);
    if (rc == -1 && errno == ENOTTY &&
        (request == TIOCMGET || request == TIOCMSET || request == TIOCMBIS || request == TIOCMBIC)) {
        if (request == TIOCMGET && arg)
            *(int *)arg = 0;
        return 0;
    }
    return rc;
}

int tcsetattr(int fd, int actions, const struct termios *t)
{
    static int (*real_tcsetattr)(int, int, const struct termios *);
    struct termios copy = *t;

    if (!real_tcsetattr)
        real_tcsetattr = dlsym(RTLD_NEXT, "tcsetattr");
    copy.c_cflag &= ~(PARENB | PARODD);
    tcflush(fd, TCIFLUSH);
    return real_tcsetattr(fd, actions, &copy);
}
