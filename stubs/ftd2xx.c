/*
 * STAND-IN for the FTDI D2XX library (libftd2xx.so), NOT the vendor's library: it reaches no
 * USB device. It exports only the D2XX functions ObdeVanDLL/FTDI.vb declares, with the
 * library's C signatures, and plays one FTDI adapter whose RS-232 side is a tty:
 *
 *   FTD2XX_TTY     path of the tty the adapter's bytes go to and come from (the temperature
 *                  controller stand-in's pseudo-terminal, see stubs/devices.sh). When it is
 *                  unset, empty, or names no character device this process may read and write,
 *                  the library reports no device at all.
 *   FTD2XX_SERIAL  the adapter's serial number (default "0012345"), at most 15 characters.
 *
 * Both are read again at every FT_CreateDeviceInfoList and FT_Open call, so a process can
 * change them (setenv) while it runs. The device reports ID 0x0403A988, type FT_DEVICE_232R.
 * Baud rate, data characteristics and flow control are checked and accepted; on a
 * pseudo-terminal they have no effect. FT_Read waits up to the read timeout from FT_SetTimeouts (0: no limit, the
 * library's default) for the bytes asked for. Like the real library, a device already open
 * cannot be opened again (FT_DEVICE_NOT_OPENED) until it is unplugged: here, until its tty
 * hangs up or the tty setting names another tty. There is no FT_Close because the program never
 * calls it.
 *
 * Built by stubs/devices.sh: gcc -shared -fPIC -o stubs/bin/libftd2xx.so stubs/ftd2xx.c
 */
#define _GNU_SOURCE
#include <errno.h>
#include <fcntl.h>
#include <poll.h>
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>
#include <termios.h>
#include <time.h>
#include <unistd.h>

typedef unsigned int DWORD;
typedef unsigned int ULONG;
typedef unsigned short USHORT;
typedef unsigned char UCHAR;
typedef ULONG FT_STATUS;
typedef void *FT_HANDLE;

enum {
    FT_OK = 0,
    FT_INVALID_HANDLE = 1,
    FT_DEVICE_NOT_FOUND = 2,
    FT_DEVICE_NOT_OPENED = 3,
    FT_IO_ERROR = 4,
    FT_INVALID_PARAMETER = 6,
    FT_INVALID_BAUD_RATE = 7,
};

#define FT_FLAGS_OPENED 1
#define FT_DEVICE_232R 5
#define FT_PURGE_RX 1
#define FT_PURGE_TX 2
#define DEVICE_ID 0x0403A988u
#define LOCATION_ID 0x1011u
#define DEFAULT_SERIAL "0012345"
#define DESCRIPTION "USB-RS232 Cable (stand-in)"

struct device {
    int fd;                 /* -1 while closed */
    ULONG read_timeout_ms;  /* 0: wait without limit */
    ULONG write_timeout_ms;
};

/* The open device, or NULL. Each FT_Open makes a new one, so a handle from before an unplug
   never reaches the device plugged in later; old ones are kept (never freed) so that a stale
   handle is only compared, never followed into freed memory. */
static struct device *open_dev;
/* The list FT_CreateDeviceInfoList built: 0 or 1 device, and its serial number. */
static int listed;
static char listed_serial[16];

static const char *tty_path(void)
{
    const char *p = getenv("FTD2XX_TTY");
    return (p && *p) ? p : NULL;
}

/* A device is attached when the tty setting names a character device we may read and write. */
static int device_present(void)
{
    const char *p = tty_path();
    struct stat st;
    if (!p || stat(p, &st) != 0 || !S_ISCHR(st.st_mode)) return 0;
    return access(p, R_OK | W_OK) == 0;
}

static void current_serial(char out[16])
{
    const char *s = getenv("FTD2XX_SERIAL");
    if (!s) s = DEFAULT_SERIAL;
    strncpy(out, s, 15);
    out[15] = 0;
}

static struct device *from_handle(FT_HANDLE h)
{
    return (h && h == (FT_HANDLE)open_dev && open_dev->fd >= 0) ? open_dev : NULL;
}

/* An open device whose tty has gone (hung up, or the path now names another tty) has been
   unplugged: its handle stops working and the device may be opened again. */
static void forget_if_unplugged(void)
{
    if (!open_dev || open_dev->fd < 0) return;
    const char *p = tty_path();
    struct stat now, mine;
    struct pollfd pf = { open_dev->fd, POLLIN, 0 };
    int gone = !p || stat(p, &now) != 0 || fstat(open_dev->fd, &mine) != 0 || now.st_rdev != mine.st_rdev
               || (poll(&pf, 1, 0) > 0 && (pf.revents & (POLLHUP | POLLERR | POLLNVAL)));
    if (gone) {
        close(open_dev->fd);
        open_dev->fd = -1;
        open_dev = NULL;
    }
}

static long long now_ms(void)
{
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC, &ts);
    return (long long)ts.tv_sec * 1000 + ts.tv_nsec / 1000000;
}

/* Waits for fd to become ready for events, until deadline (-1: no limit). 1 ready, 0 timeout, -1 error. */
static int wait_fd(int fd, short events, long long deadline)
{
    for (;;) {
        int ms = -1;
        if (deadline >= 0) {
            long long left = deadline - now_ms();
            if (left <= 0) return 0;
            ms = (int)left;
        }
        struct pollfd p = { fd, events, 0 };
        int r = poll(&p, 1, ms);
        if (r < 0 && errno == EINTR) continue;
        if (r < 0) return -1;
        if (r == 0) return 0;
        if (p.revents & events) return 1;
        return -1; /* POLLHUP / POLLERR without data: the other end is gone */
    }
}

FT_STATUS FT_CreateDeviceInfoList(DWORD *lpdwNumDevs)
{
    forget_if_unplugged();
    listed = device_present();
    current_serial(listed_serial);
    if (lpdwNumDevs) *lpdwNumDevs = (DWORD)listed;
    return FT_OK;
}

FT_STATUS FT_GetDeviceInfoDetail(DWORD dwIndex, DWORD *lpdwFlags, DWORD *lpdwType, DWORD *lpdwID,
                                 DWORD *lpdwLocId, void *lpSerialNumber, void *lpDescription,
                                 FT_HANDLE *pftHandle)
{
    if (dwIndex >= (DWORD)listed) return FT_DEVICE_NOT_FOUND;
    if (lpdwFlags) *lpdwFlags = open_dev ? FT_FLAGS_OPENED : 0;
    if (lpdwType) *lpdwType = FT_DEVICE_232R;
    if (lpdwID) *lpdwID = DEVICE_ID;
    if (lpdwLocId) *lpdwLocId = LOCATION_ID;
    if (lpSerialNumber) strcpy((char *)lpSerialNumber, listed_serial);       /* at most 16 bytes */
    if (lpDescription) strcpy((char *)lpDescription, DESCRIPTION);           /* at most 64 bytes */
    if (pftHandle) *pftHandle = (FT_HANDLE)open_dev;
    return FT_OK;
}

FT_STATUS FT_Open(int deviceNumber, FT_HANDLE *pHandle)
{
    if (!pHandle) return FT_INVALID_PARAMETER;
    forget_if_unplugged();
    if (deviceNumber != 0 || !device_present()) return FT_DEVICE_NOT_FOUND;
    if (open_dev) return FT_DEVICE_NOT_OPENED;
    int fd = open(tty_path(), O_RDWR | O_NOCTTY | O_NONBLOCK | O_CLOEXEC);
    if (fd < 0) return FT_DEVICE_NOT_OPENED;
    struct termios t;
    if (tcgetattr(fd, &t) == 0) {
        cfmakeraw(&t);
        t.c_cflag |= CLOCAL | CREAD;
        tcsetattr(fd, TCSANOW, &t);
    }
    tcflush(fd, TCIOFLUSH);
    struct device *d = calloc(1, sizeof *d);
    if (!d) { close(fd); return FT_DEVICE_NOT_OPENED; }
    d->fd = fd;
    open_dev = d;
    *pHandle = (FT_HANDLE)d;
    return FT_OK;
}

FT_STATUS FT_SetBaudRate(FT_HANDLE ftHandle, ULONG dwBaudRate)
{
    struct device *d = from_handle(ftHandle);
    if (!d) return FT_INVALID_HANDLE;
    if (dwBaudRate < 183 || dwBaudRate > 3000000) return FT_INVALID_BAUD_RATE;
    return FT_OK;
}

FT_STATUS FT_SetDataCharacteristics(FT_HANDLE ftHandle, UCHAR uWordLength, UCHAR uStopBits, UCHAR uParity)
{
    struct device *d = from_handle(ftHandle);
    if (!d) return FT_INVALID_HANDLE;
    if ((uWordLength != 7 && uWordLength != 8) || (uStopBits != 0 && uStopBits != 2) || uParity > 4)
        return FT_INVALID_PARAMETER;
    return FT_OK;
}

FT_STATUS FT_SetFlowControl(FT_HANDLE ftHandle, USHORT usFlowControl, UCHAR uXon, UCHAR uXoff)
{
    (void)usFlowControl; (void)uXon; (void)uXoff;
    return from_handle(ftHandle) ? FT_OK : FT_INVALID_HANDLE;
}

FT_STATUS FT_SetTimeouts(FT_HANDLE ftHandle, ULONG ulReadTimeout, ULONG ulWriteTimeout)
{
    struct device *d = from_handle(ftHandle);
    if (!d) return FT_INVALID_HANDLE;
    d->read_timeout_ms = ulReadTimeout;
    d->write_timeout_ms = ulWriteTimeout;
    return FT_OK;
}

FT_STATUS FT_Purge(FT_HANDLE ftHandle, ULONG ulMask)
{
    struct device *d = from_handle(ftHandle);
    if (!d) return FT_INVALID_HANDLE;
    if ((ulMask & FT_PURGE_RX) && (ulMask & FT_PURGE_TX)) tcflush(d->fd, TCIOFLUSH);
    else if (ulMask & FT_PURGE_RX) tcflush(d->fd, TCIFLUSH);
    else if (ulMask & FT_PURGE_TX) tcflush(d->fd, TCOFLUSH);
    return FT_OK;
}

FT_STATUS FT_Write(FT_HANDLE ftHandle, void *lpBuffer, DWORD dwBytesToWrite, DWORD *lpdwBytesWritten)
{
    struct device *d = from_handle(ftHandle);
    if (!d) return FT_INVALID_HANDLE;
    if (lpdwBytesWritten) *lpdwBytesWritten = 0;
    long long deadline = d->write_timeout_ms ? now_ms() + d->write_timeout_ms : -1;
    DWORD done = 0;
    while (done < dwBytesToWrite) {
        ssize_t n = write(d->fd, (const char *)lpBuffer + done, dwBytesToWrite - done);
        if (n > 0) { done += (DWORD)n; continue; }
        if (n < 0 && errno == EINTR) continue;
        if (n < 0 && errno != EAGAIN) { if (lpdwBytesWritten) *lpdwBytesWritten = done; return FT_IO_ERROR; }
        int r = wait_fd(d->fd, POLLOUT, deadline);
        if (r == 0) break; /* write timeout: report what went out */
        if (r < 0) { if (lpdwBytesWritten) *lpdwBytesWritten = done; return FT_IO_ERROR; }
    }
    if (lpdwBytesWritten) *lpdwBytesWritten = done;
    return FT_OK;
}

FT_STATUS FT_Read(FT_HANDLE ftHandle, void *lpBuffer, DWORD dwBytesToRead, DWORD *lpdwBytesReturned)
{
    struct device *d = from_handle(ftHandle);
    if (!d) return FT_INVALID_HANDLE;
    if (lpdwBytesReturned) *lpdwBytesReturned = 0;
    long long deadline = d->read_timeout_ms ? now_ms() + d->read_timeout_ms : -1;
    DWORD done = 0;
    while (done < dwBytesToRead) {
        ssize_t n = read(d->fd, (char *)lpBuffer + done, dwBytesToRead - done);
        if (n > 0) { done += (DWORD)n; continue; }
        if (n < 0 && errno == EINTR) continue;
        if (n == 0 || errno != EAGAIN) { if (lpdwBytesReturned) *lpdwBytesReturned = done; return FT_IO_ERROR; }
        int r = wait_fd(d->fd, POLLIN, deadline);
        if (r == 0) break; /* read timeout: FT_OK with fewer bytes, as the library does */
        if (r < 0) { if (lpdwBytesReturned) *lpdwBytesReturned = done; return FT_IO_ERROR; }
    }
    if (lpdwBytesReturned) *lpdwBytesReturned = done;
    return FT_OK;
}
