/*
 * Stand-in for the modem lines that a pseudo-terminal lacks. Loaded with LD_PRELOAD, it wraps
 * ioctl: where the device refuses a modem-line request (TIOCMGET, TIOCMSET, TIOCMBIS, TIOCMBIC)
 * with ENOTTY, it answers success, with no lines set for TIOCMGET. Mono's own SerialPort then
 * opens a pseudo-terminal, which a real serial port would not need.
 * Build: gcc -shared -fPIC -o stubs/modemlines.so stubs/modemlines.c -ldl
 */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real_ioctl)(int, unsigned long, void *);
    va_list args;
    void *arg;
    int result;

    va_start(args, request);
    arg = va_arg(args, void *);
    va_end(args);
    if (!real_ioctl)
        real_ioctl = (int (*)(int, unsigned long, void *))dlsym(RTLD_NEXT, "ioctl");
    result = real_ioctl(fd, request, arg);
    if (result == -1 && errno == ENOTTY &&
        (request == TIOCMGET || request == TIOCMSET || request == TIOCMBIS || request == TIOCMBIC)) {
        if (request == TIOCMGET)
            *(int *)arg = 0;
        return 0;
    }
    return result;
}
