/* Stand-in for a serial adapter's driver on a pseudo-terminal, loaded with LD_PRELOAD under Mono.
 * Mono's SerialPort sets and reads the modem lines (DTR, RTS), which a pty does not have: those
 * ioctls fail with ENOTTY, and here they succeed with no line set. Mono's ReadExisting waits for
 * input with no time limit, where Windows returns at once: such a wait on a pty returns at once
 * as ready, so that reading nothing gives nothing.
 * Build: gcc -shared -fPIC -o ptyserial.so ptyserial.c -ldl */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <poll.h>
#include <stdarg.h>
#include <string.h>
#include <sys/ioctl.h>
#include <unistd.h>

static int is_pty(int fd)
{
    char name[64];
    return ttyname_r(fd, name, sizeof name) == 0 && strncmp(name, "/dev/pts/", 9) == 0;
}

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real_ioctl)(int, unsigned long, void *);
    va_list ap;
    void *arg;
    int result;

    if (!real_ioctl)
        real_ioctl = (int (*)(int, unsigned long, void *))dlsym(RTLD_NEXT, "ioctl");
    va_start(ap, request);
    arg = va_arg(ap, void *);
    va_end(ap);
    result = real_ioctl(fd, request, arg);
    if (result == -1 && errno == ENOTTY &&
        (request == TIOCMGET || request == TIOCMSET || request == TIOCMBIS || request == TIOCMBIC)) {
        if (request == TIOCMGET)
            *(int *)arg = 0;
        return 0;
    }
    return result;
}

int poll(struct pollfd *fds, nfds_t nfds, int timeout)
{
    static int (*real_poll)(struct pollfd *, nfds_t, int);
    int result;

    if (!real_poll)
        real_poll = (int (*)(struct pollfd *, nfds_t, int))dlsym(RTLD_NEXT, "poll");
    if (nfds != 1 || timeout >= 0 || !(fds[0].events & POLLIN) || !is_pty(fds[0].fd))
        return real_poll(fds, nfds, timeout);
    result = real_poll(fds, nfds, 0);
    if (result == 0) {
        fds[0].revents = POLLIN;
        result = 1;
    }
    return result;
}
