/*
 * ptyioctl.c - LD_PRELOAD helper for the coin-acceptor stand-in (stubs/).
 *
 * Not part of the program: a test aid. Mono 6.8's SerialPort.Open (and RtsEnable/DtrEnable)
 * sets and reads the modem lines with ioctl TIOCMGET/TIOCMSET/TIOCMBIS/TIOCMBIC; a pseudo-
 * terminal has no modem lines and answers "Inappropriate ioctl for device", so Open fails.
 * This wrapper lets those four requests succeed on any fd where the real ioctl refuses them
 * (TIOCMGET then reports DTR, RTS, CTS, DSR and CD as set). Every other request goes to the
 * real ioctl unchanged.
 *
 * Build: gcc -shared -fPIC -O2 -o ptyioctl.so ptyioctl.c -ldl
 * Use:   LD_PRELOAD=/path/ptyioctl.so mono Program.exe
 */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>
#include <termios.h>

typedef int (*ioctl_fn)(int, unsigned long, ...);

int ioctl(int fd, unsigned long request, ...)
{
    static ioctl_fn real_ioctl = 0;
    va_list ap;
    void *arg;
    int rc;

    va_start(ap, request);
    arg = va_arg(ap, void *);
    va_end(ap);

    if (!real_ioctl)
        real_ioctl = (ioctl_fn)dlsym(RTLD_NEXT, "ioctl");

    rc = real_ioctl(fd, request, arg);
    if (rc == -1 && (errno == ENOTTY || errno == EINVAL)) {
        switch (request) {
        case TIOCMGET:
            if (arg)
                *(int *)arg = TIOCM_DTR | TIOCM_RTS | TIOCM_CTS | TIOCM_DSR | TIOCM_CD;
            errno = 0;
            return 0;
        case TIOCMSET:
        case TIOCMBIS:
        case TIOCMBIC:
            errno = 0;
            return 0;
        }
    }
    return rc;
}
