/* Stand-in for the modem-control lines (DTR, RTS, ...) of a serial port, for a pseudo-terminal
 * standing in for COM1: a pseudo-terminal refuses TIOCMGET/TIOCMSET/TIOCMBIS/TIOCMBIC (ENOTTY),
 * which makes Mono's SerialPort.Open fail. Preloaded (LD_PRELOAD), this ioctl answers those
 * requests from the lines last set when the device refuses them; every other request goes on.
 * Build: gcc -shared -fPIC -o ptyserial.so ptyserial.c -ldl */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>

static int lines = TIOCM_DSR | TIOCM_CTS | TIOCM_CD;

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real)(int, unsigned long, void *);
    va_list ap;
    va_start(ap, request);
    void *arg = va_arg(ap, void *);
    va_end(ap);
    if (!real)
        real = (int (*)(int, unsigned long, void *))dlsym(RTLD_NEXT, "ioctl");
    int result = real(fd, request, arg);
    if (result == -1 && errno == ENOTTY && (request == TIOCMGET || request == TIOCMSET ||
                                           request == TIOCMBIS || request == TIOCMBIC)) {
        if (request == TIOCMGET) *(int *)arg = lines;
        else if (request == TIOCMSET) lines = *(int *)arg;
        else if (request == TIOCMBIS) lines |= *(int *)arg;
        else lines &= ~*(int *)arg;
        return 0;
    }
    return result;
}
