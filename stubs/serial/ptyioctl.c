/*
 * Part of the stand-in for the DataWall caption display on a serial port (the program opens
 * "COM" & RWCPortNumber; a socat pty in the working folder takes the place of the device).
 * Mono's SerialPort sets and reads the modem-control lines (ioctl TIOCMBIS, TIOCMBIC, TIOCMGET,
 * TIOCMSET), which a pty refuses with ENOTTY. This LD_PRELOAD library passes every ioctl on to
 * the real one and, only for those four requests and only when the real call fails, reports
 * success instead (TIOCMGET then reads CTS, DSR and CD as raised).
 *
 * Build: gcc -shared -fPIC -o ptyioctl.so ptyioctl.c -ldl
 * Use:   LD_PRELOAD=/path/to/ptyioctl.so mono program.exe
 */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>

typedef int (*ioctl_fn)(int, unsigned long, ...);

int ioctl(int fd, unsigned long request, ...)
{
    static ioctl_fn real_ioctl;
    va_list ap;
    void *arg;
    int r, saved;

    va_start(ap, request);
    arg = va_arg(ap, void *);
    va_end(ap);

    if (!real_ioctl)
        real_ioctl = (ioctl_fn)dlsym(RTLD_NEXT, "ioctl");
    if (!real_ioctl) {
        errno = ENOSYS;
        return -1;
    }

    r = real_ioctl(fd, request, arg);
    if (r != -1)
        return r;

    switch (request) {
    case TIOCMBIS:
    case TIOCMBIC:
    case TIOCMSET:
        saved = errno;
        if (saved == ENOTTY || saved == EINVAL) {
            errno = 0;
            return 0;
        }
        errno = saved;
        return r;
    case TIOCMGET:
        saved = errno;
        if ((saved == ENOTTY || saved == EINVAL) && arg) {
            *(int *)arg = TIOCM_CTS | TIOCM_DSR | TIOCM_CD;
            errno = 0;
            return 0;
        }
        errno = saved;
        return r;
    default:
        return r;
    }
}
