/* Stand-in for the modem lines of the RF UART modules' serial port (LD_PRELOAD library).
 * A pseudo terminal has no modem lines, so Mono's SerialPort fails on it with ENOTTY.
 * Where the tty refuses them, this answers TIOCMGET/TIOCMSET/TIOCMBIS/TIOCMBIC (DTR and RTS
 * kept per fd; DSR follows DTR, as the module drops DSR in config mode; CTS never set) and
 * TIOCGSERIAL (zeroed) / TIOCSSERIAL (accepted). Every other ioctl goes to the real one.
 * Build: gcc -shared -fPIC -o modemlines.so modemlines.c -ldl */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <string.h>
#include <sys/ioctl.h>
#include <linux/serial.h>

#define MAX_FD 4096
static int lines[MAX_FD];

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real_ioctl)(int, unsigned long, ...);
    va_list ap;
    void *arg;
    int r, *bits = NULL;

    va_start(ap, request);
    arg = va_arg(ap, void *);
    va_end(ap);
    if (!real_ioctl)
        real_ioctl = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");
    r = real_ioctl(fd, request, arg);
    if (r == 0 || errno != ENOTTY || fd < 0 || fd >= MAX_FD)
        return r;

    bits = (int *)arg;
    switch (request) {
    case TIOCMGET:
        *bits = lines[fd] | ((lines[fd] & TIOCM_DTR) ? TIOCM_DSR : 0);
        return 0;
    case TIOCMSET:
        lines[fd] = *bits & (TIOCM_DTR | TIOCM_RTS);
        return 0;
    case TIOCMBIS:
        lines[fd] |= *bits & (TIOCM_DTR | TIOCM_RTS);
        return 0;
    case TIOCMBIC:
        lines[fd] &= ~*bits;
        return 0;
    case TIOCGSERIAL:
        memset(arg, 0, sizeof(struct serial_struct));
        return 0;
    case TIOCSSERIAL:
        return 0;
    }
    errno = ENOTTY;
    return r;
}
