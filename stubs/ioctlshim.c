/* Part of the TIU stand-in (a stand-in for the TIU/engine device, see stubs/README.md).
   Mono's SerialPort asks a port's modem lines with TIOCMGET/TIOCMSET/TIOCMBIS/TIOCMBIC, which
   a pseudo-terminal refuses (ENOTTY). Loaded with LD_PRELOAD, this makes those calls succeed
   on such a descriptor (TIOCMGET answering 0), so the program and the stand-in can open a pty. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real)(int, unsigned long, ...);
    va_list ap;
    void *arg;
    int r;
    va_start(ap, request);
    arg = va_arg(ap, void *);
    va_end(ap);
    if (!real) real = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");
    r = real(fd, request, arg);
    if (r == -1 && errno == ENOTTY &&
        (request == TIOCMGET || request == TIOCMSET || request == TIOCMBIS || request == TIOCMBIC)) {
        if (request == TIOCMGET && arg) *(int *)arg = 0;
        return 0;
    }
    return r;
}
