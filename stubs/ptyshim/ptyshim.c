/*
 * Stand-in helper, not part of the product: an LD_PRELOAD shim that lets a program open a
 * pseudo-terminal as if it were a serial port. Mono's SerialPort sets DTR and RTS when it opens
 * a port, and the modem-control ioctls (TIOCMGET, TIOCMSET, TIOCMBIS, TIOCMBIC) fail on a pty
 * with ENOTTY or EINVAL, so Open() throws. Where the real call fails that way, this shim keeps the
 * modem lines itself, per process, and reports success; every other ioctl goes through unchanged.
 *
 * Build:  gcc -shared -fPIC -O2 -o ptyshim.so ptyshim.c -ldl
 * Use:    LD_PRELOAD=/path/to/ptyshim.so mono Program.exe
 */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <stddef.h>
#include <sys/ioctl.h>

/* Lines a connected device would hold up: clear to send, data set ready, carrier detect. */
static int modem_lines = TIOCM_CTS | TIOCM_DSR | TIOCM_CD;

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real_ioctl)(int, unsigned long, ...);
    va_list ap;
    void *arg;
    int result, saved;

    va_start(ap, request);
    arg = va_arg(ap, void *);
    va_end(ap);

    if (!real_ioctl)
        real_ioctl = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");

    result = real_ioctl(fd, request, arg);
    saved = errno;
    if (result != -1 || (saved != ENOTTY && saved != EINVAL) || arg == NULL)
        return result;

    switch (request) {
    case TIOCMGET:
        *(int *)arg = modem_lines;
        return 0;
    case TIOCMSET:
        modem_lines = *(int *)arg;
        return 0;
    case TIOCMBIS:
        modem_lines |= *(int *)arg;
        return 0;
    case TIOCMBIC:
        modem_lines &= ~*(int *)arg;
        return 0;
    }
    errno = saved;
    return result;
}
