/* Stand-in for the modem lines of a serial cable: a pseudo-terminal has no DTR/RTS/CTS/DSR, and
   refuses the modem-line ioctls with ENOTTY, so Mono's SerialPort.Open fails on it. Loaded with
   LD_PRELOAD, this answers those four requests with success on ENOTTY (CTS, DSR and CD reported
   on), and passes every other call to the C library. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>

int ioctl(int fd, unsigned long request, ...)
{
  static int (*real_ioctl)(int, unsigned long, void *);
  va_list args;
  void *arg;
  int result;

  va_start(args, request);
  arg = va_arg(args, void *);
  va_end(args);
  if (!real_ioctl)
    real_ioctl = (int (*)(int, unsigned long, void *))dlsym(RTLD_NEXT, "ioctl");
  result = real_ioctl(fd, request, arg);
  if (result == -1 && errno == ENOTTY &&
      (request == TIOCMGET || request == TIOCMSET || request == TIOCMBIS || request == TIOCMBIC))
  {
    if (request == TIOCMGET)
      *(int *)arg = TIOCM_CTS | TIOCM_DSR | TIOCM_CD;
    errno = 0;
    return 0;
  }
  return result;
}
