/* Stand-in for a serial adapter's modem lines (DTR, RTS), loaded with LD_PRELOAD.
   A pseudo-terminal has no modem lines and refuses TIOCMGET, TIOCMSET, TIOCMBIS and
   TIOCMBIC with ENOTTY, which makes Mono's SerialPort.Open fail. Those four calls are
   answered with success (no line set) where the real ioctl refuses them that way; every
   other call goes to the real ioctl unchanged.
   Build: gcc -shared -fPIC -o modemlines.so modemlines.c -ldl */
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
