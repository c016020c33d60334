/*
 * Stand-in for a serial adapter's modem lines (RTS, DTR, CTS...), preloaded with LD_PRELOAD into
 * the program and the instrument's stand-in. Mono's SerialPort.Open sets the RTS line, which a pty
 * refuses with ENOTTY; this ioctl lets the modem-line requests succeed on such a device and hands
 * every call to libc's ioctl first.
 */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>

int ioctl(int fd, unsigned long request, ...)
{
    static int (*libc_ioctl)(int, unsigned long, void *);
    va_list args;
    void *arg;
    int result;

    va_start(args, request);
    arg = va_arg(args, void *);
    va_end(args);
    if (!libc_ioctl)
        libc_ioctl = (int (*)(int, unsigned long, void *))dlsym(RTLD_NEXT, "ioctl");
    result = libc_ioctl(fd, request, arg);
    if (result == -1 && errno == ENOTTY &&
        (request == TIOCMGET || request == TIOCMSET || request == TIOCMBIS || request == TIOCMBIC)) {
        if (request == TIOCMGET)
            *(int *)arg = 0;
        return 0;
    }
    return result;
}
