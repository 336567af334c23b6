/* Stand-in for the modem lines of a serial port, for the ISO-14230 box stand-in (stubs/Box).
 * A pseudo-terminal has no modem lines: TIOCMGET and the rest fail with ENOTTY. Loaded with
 * LD_PRELOAD, this answers TIOCMGET, TIOCMSET, TIOCMBIS and TIOCMBIC on /dev/pts/N from the
 * two-byte file /tmp/modemlines-ptsN that the box made: byte 0 holds DTR (1) and RTS (2),
 * written by the program's side; byte 1 holds CTS (1) and DSR (2), written by the box.
 * Every other call, and every port that really has modem lines, is passed on untouched. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <fcntl.h>
#include <stdarg.h>
#include <stdio.h>
#include <string.h>
#include <sys/ioctl.h>
#include <unistd.h>

static int open_lines(int fd)
{
    char link[64], target[256], path[300];
    ssize_t n;
    snprintf(link, sizeof link, "/proc/self/fd/%d", fd);
    n = readlink(link, target, sizeof target - 1);
    if (n < 0)
        return -1;
    target[n] = 0;
    if (strncmp(target, "/dev/pts/", 9) != 0)
        return -1;
    snprintf(path, sizeof path, "/tmp/modemlines-pts%s", target + 9);
    return open(path, O_RDWR);
}

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real_ioctl)(int, unsigned long, ...);
    unsigned char lines[2] = {0, 0}, pc;
    int *arg, now, file, saved, result;
    va_list ap;

    va_start(ap, request);
    arg = va_arg(ap, int *);
    va_end(ap);
    if (!real_ioctl)
        real_ioctl = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");
    result = real_ioctl(fd, request, arg);
    if (result != -1)
        return result;
    saved = errno;
    if ((saved != ENOTTY && saved != EINVAL) ||
        (request != TIOCMGET && request != TIOCMSET && request != TIOCMBIS && request != TIOCMBIC) ||
        (file = open_lines(fd)) < 0) {
        errno = saved;
        return -1;
    }
    pread(file, lines, 2, 0);
    now = (lines[0] & 1 ? TIOCM_DTR : 0) | (lines[0] & 2 ? TIOCM_RTS : 0) |
          (lines[1] & 1 ? TIOCM_CTS : 0) | (lines[1] & 2 ? TIOCM_DSR : 0);
    if (request == TIOCMGET) {
        *arg = now;
    } else {
        if (request == TIOCMSET)
            now = *arg;
        else if (request == TIOCMBIS)
            now |= *arg;
        else
            now &= ~*arg;
        pc = (now & TIOCM_DTR ? 1 : 0) | (now & TIOCM_RTS ? 2 : 0);
        pwrite(file, &pc, 1, 0);
    }
    close(file);
    return 0;
}
