/*
 * Stand-in for a serial port's modem-control lines, for running GaltaRen against the modem
 * stand-in: an LD_PRELOAD library that wraps ioctl. Mono's SerialPort.Open sets DTR and RTS with
 * TIOCMGET/TIOCMSET, which a pseudo-terminal rejects; where the real call fails with ENOTTY or
 * EINVAL, those four requests (TIOCMGET, TIOCMSET, TIOCMBIS, TIOCMBIC) succeed instead, with no
 * lines set. Every other call is passed on unchanged.
 *
 * Build: gcc -shared -fPIC -o libptyioctl.so ptyioctl.c -ldl
 * Use:   LD_PRELOAD=/full/path/libptyioctl.so mono program.exe
 */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <stddef.h>
#include <sys/ioctl.h>

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real_ioctl)(int, unsigned long, ...);
    va_list ap;
    va_start(ap, request);
    void *arg = va_arg(ap, void *);
    va_end(ap);
    if (real_ioctl == NULL)
        real_ioctl = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");

    int result = real_ioctl(fd, request, arg);
    if (result == -1 && (errno == ENOTTY || errno == EINVAL)
        && (request == TIOCMGET || request == TIOCMSET || request == TIOCMBIS || request == TIOCMBIC)) {
        if (request == TIOCMGET)
            *(int *)arg = 0;
        return 0;
    }
    return result;
}
