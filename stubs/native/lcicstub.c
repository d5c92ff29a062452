/*
 * Stand-in for two pieces of Windows that the programs need when they run under Mono on Linux:
 *
 * 1. The serial driver's modem lines. Mono's System.IO.Ports.SerialPort sets DTR/RTS with the
 *    TIOCMGET/TIOCMSET/TIOCMBIS/TIOCMBIC ioctls, and for baud rates that have no B-constant
 *    (14400, 28800) it sets a custom divisor with TIOCGSERIAL/TIOCSSERIAL. A pseudo-terminal
 *    (the board stand-in, stubs/board.py) refuses these, so the port would not open. Loaded with
 *    LD_PRELOAD, this ioctl passes every call to the real one and answers only those that the
 *    pseudo-terminal refused: the modem lines are kept here (CTS, DSR and CD always on).
 *
 * 2. kernel32's GetWindowsDirectoryA. Mono resolves DllImport("kernel32") by loading
 *    libkernel32.so, which is this library: it returns the stand-in Windows folder named by the
 *    environment variable LCIC_WINDIR (stubs/Windows, whose System32/Drivers holds FTSER2K.SYS).
 *
 * Build (stubs/native/Makefile):
 *   gcc -shared -fPIC -Wl,-soname,libkernel32.so -o libkernel32.so lcicstub.c -ldl
 * Run a program with:
 *   LD_PRELOAD=<stubs>/native/libkernel32.so LD_LIBRARY_PATH=<stubs>/native LCIC_WINDIR=<stubs>/Windows
 */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <stdlib.h>
#include <string.h>
#include <sys/ioctl.h>
#include <linux/serial.h>

#define MAX_PATH 260

static int modem_lines = TIOCM_DTR | TIOCM_RTS;

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real_ioctl)(int, unsigned long, ...);
    va_list ap;
    void *arg;
    int result;

    va_start(ap, request);
    arg = va_arg(ap, void *);
    va_end(ap);
    if (!real_ioctl)
        real_ioctl = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");
    result = real_ioctl(fd, request, arg);
    if (result == 0 || (errno != ENOTTY && errno != EINVAL))
        return result;

    switch (request) {
    case TIOCMGET:
        *(int *)arg = modem_lines | TIOCM_CTS | TIOCM_DSR | TIOCM_CD;
        return 0;
    case TIOCMSET:
        modem_lines = *(int *)arg;
        return 0;
    case TIOCMBIS:
        modem_lines |= *(int *)arg;
        return 0;
    case TIOCMBIC:
        modem_lines &= ~*(int *)arg;
        return 0;
    case TIOCGSERIAL:
        memset(arg, 0, sizeof(struct serial_struct));
        return 0;
    case TIOCSSERIAL:
        return 0;
    }
    return result;
}

/*
 * As 002_HowTo/src/WinAPI.vb declares it: GetWindowsDirectoryA(<VBByRefStr> ByRef lpBuffer As
 * String, ByVal nSize As Integer) As Integer, so the buffer comes as char * and its size as an
 * int. Like Windows it writes the folder and a NUL, and returns the length without the NUL; the
 * size needed, NUL included, when the buffer is too small; 0 when there is no folder.
 */
int GetWindowsDirectoryA(char *buffer, int size)
{
    const char *folder = getenv("LCIC_WINDIR");
    size_t length;

    if (!folder)
        return 0;
    length = strlen(folder);
    if (length >= MAX_PATH || (int)length >= size)
        return length + 1;
    memcpy(buffer, folder, length + 1);
    return length;
}
