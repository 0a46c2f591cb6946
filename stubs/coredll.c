/* Stand-in for Windows CE's coredll.dll, built into libcoredll.so so that Mono binds
 * Mainform's DllImport("coredll.dll") to it. Only the members Mainform calls:
 * CreateFile, ReadFile, WriteFile and CloseHandle on a serial port, and PlaySound.
 * The port "COMn:" is the serial device that the environment variable COMn names
 * (COM8=/dev/rfcomm0, or the radar stand-in's pseudo-terminal). */
#include <fcntl.h>
#include <poll.h>
#include <stdlib.h>
#include <string.h>
#include <termios.h>
#include <unistd.h>

int CreateFile(const char *name, int access, int share, int security, int disposition, int flags, int template_file)
{
    char var[32];
    const char *device;
    struct termios t;
    int fd;

    strncpy(var, name, sizeof var - 1);
    var[sizeof var - 1] = 0;
    var[strcspn(var, ":")] = 0;
    device = getenv(var);
    if (device == NULL)
        return -1;
    fd = open(device, O_RDWR | O_NOCTTY);
    if (fd < 0)
        return -1;
    if (tcgetattr(fd, &t) == 0) {
        cfmakeraw(&t);
        tcsetattr(fd, TCSANOW, &t);
    }
    return fd;
}

/* Returns what arrives within about 100 ms, or 0 bytes, as a port with read time-outs. */
int ReadFile(int handle, unsigned char *buffer, int size, int *count, int overlapped)
{
    struct pollfd p = { handle, POLLIN, 0 };
    int n = 0;

    if (poll(&p, 1, 100) > 0 && (n = read(handle, buffer, size)) <= 0) {
        usleep(100000); /* end of file or a closed line: wait as for silence */
        n = 0;
    }
    *count = n;
    return 1;
}

int WriteFile(int handle, const unsigned char *buffer, int size, int *count, int overlapped)
{
    int n = write(handle, buffer, size);

    *count = n < 0 ? 0 : n;
    tcdrain(handle);
    return n >= 0;
}

int CloseHandle(int handle)
{
    return close(handle) == 0;
}

/* There is no sound device here: nothing is played. */
int PlaySound(const unsigned short *sound, void *module, int flags)
{
    return 1;
}
