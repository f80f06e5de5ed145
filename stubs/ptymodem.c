/* Stand-in for the modem lines (RTS, DTR) that a pseudo-terminal lacks. Loaded into the program with
   LD_PRELOAD, it lets the TIOCM* ioctls that Mono's SerialPort.Open uses succeed on a pty where the
   kernel answers ENOTTY, so the program can open and write to the matrix stand-in (matrix.py). */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <string.h>
#include <sys/ioctl.h>
#include <unistd.h>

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
    if (result == -1 && errno == ENOTTY
        && (request == TIOCMGET || request == TIOCMSET || request == TIOCMBIS || request == TIOCMBIC)) {
        const char *name = ttyname(fd);
        if (name != NULL && strncmp(name, "/dev/pts/", 9) == 0) {
            if (request == TIOCMGET)
                *(int *)arg = 0;
            return 0;
        }
        errno = ENOTTY;
    }
    return result;
}
