/* Stand-in for the modem lines of a serial port, for a pseudo-terminal that stands in for the
   USB adapter's port. Mono 6.8's SerialPort.Open sets DTR with ioctl TIOCMGET/TIOCMSET, which a
   pty refuses. Loaded with LD_PRELOAD, this lets those two requests succeed on a pty (TIOCMGET
   gives 0) and hands every other ioctl on unchanged. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <stdarg.h>
#include <string.h>
#include <sys/ioctl.h>
#include <unistd.h>

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real_ioctl)(int, unsigned long, void *);
    const char *name;
    void *arg;
    va_list ap;
    int rc;

    va_start(ap, request);
    arg = va_arg(ap, void *);
    va_end(ap);
    if (!real_ioctl)
        real_ioctl = (int (*)(int, unsigned long, void *))dlsym(RTLD_NEXT, "ioctl");
    rc = real_ioctl(fd, request, arg);
    if (rc != 0 && (request == TIOCMGET || request == TIOCMSET)
        && (name = ttyname(fd)) != NULL && strncmp(name, "/dev/pts/", 9) == 0) {
        if (request == TIOCMGET)
            *(int *)arg = 0;
        return 0;
    }
    return rc;
}
