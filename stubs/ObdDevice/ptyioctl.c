/* Stand-in for the modem-control lines of a real serial port (part of the OBD device stand-in).
 * Mono's SerialPort.Open sets DTR and RTS with modem ioctls that a pseudo-terminal rejects with
 * ENOTTY, so it cannot open the socat pty that stands in for the adapter. Loaded into the
 * program with LD_PRELOAD, this wraps ioctl: when the real call fails with ENOTTY for one of the
 * modem-line requests, it reports success (TIOCMGET reads all lines low). Every other call passes
 * through unchanged. Built by start.sh: gcc -shared -fPIC -o ptyioctl.so ptyioctl.c -ldl */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real_ioctl)(int, unsigned long, void *);
    va_list args;
    va_start(args, request);
    void *arg = va_arg(args, void *);
    va_end(args);
    if (!real_ioctl)
        real_ioctl = (int (*)(int, unsigned long, void *))dlsym(RTLD_NEXT, "ioctl");
    int result = real_ioctl(fd, request, arg);
    if (result == -1 && errno == ENOTTY &&
        (request == TIOCMBIS || request == TIOCMBIC || request == TIOCMSET || request == TIOCMGET)) {
        if (request == TIOCMGET && arg)
            *(int *)arg = 0;
        return 0;
    }
    return result;
}
