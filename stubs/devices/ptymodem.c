/* Preload for the device stand-ins (stubs/devices): Mono's SerialPort reads and sets the modem
   lines (TIOCMGET/TIOCMSET/TIOCMBIS/TIOCMBIC) when it opens a port, which a pseudo-terminal
   refuses. On a terminal that refuses them this answers as a port with all lines up, so
   SerialPort("COM3") opens a socat link ./COM3. Every other ioctl goes through unchanged.
   Build: gcc -shared -fPIC -o libptymodem.so ptymodem.c -ldl ; use: LD_PRELOAD=.../libptymodem.so */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>
#include <unistd.h>

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real_ioctl)(int, unsigned long, ...) = 0;
    va_list ap;
    void *arg;
    int result, saved;

    va_start(ap, request);
    arg = va_arg(ap, void *);
    va_end(ap);
    if (!real_ioctl)
        real_ioctl = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");

    result = real_ioctl(fd, request, arg);
    if (result == -1 && (request == TIOCMGET || request == TIOCMSET || request == TIOCMBIS || request == TIOCMBIC)) {
        saved = errno;
        if (!isatty(fd)) {
            errno = saved;
            return result;
        }
        if (request == TIOCMGET && arg)
            *(int *)arg = TIOCM_DTR | TIOCM_RTS | TIOCM_CTS | TIOCM_DSR | TIOCM_CD;
        errno = 0;
        return 0;
    }
    return result;
}
