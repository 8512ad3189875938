/* Part of the Grbl board stand-in (stubs/): a pty made by socat has no modem lines, so
   ioctl TIOCMGET/TIOCMSET/TIOCMBIS/TIOCMBIC fail there, which stops Mono's SerialPort.Open
   and avrdude. Preloaded, this keeps DTR/RTS per process as a UART would and reports CTS,
   DSR and CD asserted. Build: gcc -shared -fPIC -o libptymodem.so ptymodem.c -ldl */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>
#include <unistd.h>

static int modem = TIOCM_DTR | TIOCM_RTS;

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real)(int, unsigned long, ...);
    va_list ap;
    va_start(ap, request);
    void *arg = va_arg(ap, void *);
    va_end(ap);
    if (!real)
        real = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");
    int r = real(fd, request, arg), e = errno;
    if (r == 0 || (e != ENOTTY && e != EINVAL) || !isatty(fd))
        return errno = e, r;
    int lines = TIOCM_DTR | TIOCM_RTS;
    switch (request) {
    case TIOCMGET: *(int *)arg = modem | TIOCM_CTS | TIOCM_DSR | TIOCM_CD; return 0;
    case TIOCMSET: modem = *(int *)arg & lines; return 0;
    case TIOCMBIS: modem |= *(int *)arg & lines; return 0;
    case TIOCMBIC: modem &= ~(*(int *)arg & lines); return 0;
    }
    errno = e;
    return r;
}
