/*
 * Stand-in for the modem lines of a real serial port (LD_PRELOAD shim).
 * Mono's SerialPort sets DTR and RTS when it opens a port; a Linux pseudo-terminal has no modem
 * lines and answers those ioctl calls with ENOTTY. Here they succeed (TIOCMGET reports no line
 * set), so SerialPort opens a pseudo-terminal pair as if it were a cable.
 * Build: gcc -shared -fPIC -o lineemodem.so lineemodem.c -ldl
 */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>

int ioctl(int fd, unsigned long richiesta, ...)
{
    static int (*vera)(int, unsigned long, void *);
    va_list ap;
    void *arg;
    int ris;

    va_start(ap, richiesta);
    arg = va_arg(ap, void *);
    va_end(ap);
    if (!vera)
        vera = (int (*)(int, unsigned long, void *))dlsym(RTLD_NEXT, "ioctl");
    ris = vera(fd, richiesta, arg);
    if (ris < 0 && errno == ENOTTY &&
        (richiesta == TIOCMGET || richiesta == TIOCMSET || richiesta == TIOCMBIS || richiesta == TIOCMBIC)) {
        if (richiesta == TIOCMGET && arg)
            *(int *)arg = 0;
        errno = 0;
        return 0;
    }
    return ris;
}
