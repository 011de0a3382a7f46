/* Test rig for a virtual serial pair (socat's ptys) under Mono, loaded with LD_PRELOAD.
   Mono 6.8's SerialPort.Open reads and sets the modem lines (TIOCMGET, TIOCMBIS/BIC); a Linux pty
   has none and answers ENOTTY, so Open fails. Here a pty's modem lines read as all off and setting
   them does nothing; every other call goes on unchanged. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real)(int, unsigned long, ...);
    va_list ap;
    va_start(ap, request);
    void *arg = va_arg(ap, void *);
    va_end(ap);
    if (!real) real = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");
    int r = real(fd, request, arg);
    if (r == -1 && errno == ENOTTY &&
        (request == TIOCMGET || request == TIOCMSET || request == TIOCMBIS || request == TIOCMBIC)) {
        if (request == TIOCMGET) *(int *)arg = 0;
        return 0;
    }
    return r;
}
