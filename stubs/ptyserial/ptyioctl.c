/*
 * ptyioctl.c - STAND-IN for the modem-control lines of a real serial port (LD_PRELOAD shim)
 * ------------------------------------------------------------------------------------------
 * What it is: the YS100 upload (010_TELDATEC, YS100Communication.vb) opens a serial port with
 * System.IO.Ports.SerialPort.  This machine has no serial port; the YS100 stand-in
 * (stubs/ys100_device.py) sits on a pseudo-terminal instead.  Mono's SerialPort.Open sets the
 * RTS/DTR lines with ioctl(TIOCMGET/TIOCMSET/TIOCMBIS/TIOCMBIC), which a Linux pty rejects
 * ("Inappropriate ioctl for device"), so the port would not open.  This shim, preloaded into the
 * mono process, answers those four requests on a terminal that rejects them: TIOCMGET reports
 * CTS, DSR and CD on, the set requests succeed and change nothing.  Every other ioctl, and these
 * four on a real serial port, go to the C library unchanged.
 *
 * Build:   gcc -shared -fPIC -O2 -o libptyioctl.so ptyioctl.c -ldl
 *          (010_TELDATEC/src/TELDATEC.vbproj builds it after its own build, when gcc exists, into
 *          the program folder as libptyioctl.so)
 * Use:     LD_PRELOAD=<program folder>/libptyioctl.so mono VELNORIA.exe
 */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real_ioctl)(int, unsigned long, ...);
    va_list ap;
    va_start(ap, request);
    void *arg = va_arg(ap, void *);
    va_end(ap);
    if (!real_ioctl)
        real_ioctl = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");
    int r = real_ioctl(fd, request, arg);
    if (r == -1 && (errno == ENOTTY || errno == EINVAL) &&
        (request == TIOCMGET || request == TIOCMSET || request == TIOCMBIS || request == TIOCMBIC)) {
        if (request == TIOCMGET && arg)
            *(int *)arg = TIOCM_CTS | TIOCM_DSR | TIOCM_CD;
        errno = 0;
        return 0;
    }
    return r;
}
