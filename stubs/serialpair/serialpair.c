/* Stand-in for the modem lines of a serial port pair (a null-modem driver such as tty0tty, which
 * can't be had here). A pseudo-terminal pair made with socat carries the bytes, but the kernel's
 * pty answers ENOTTY to the modem-line ioctls, which Mono's SerialPort calls on Open (DTR/RTS).
 * Preloaded (LD_PRELOAD=libserialpair.so, which tests/Program.Tests/Program.Tests.vbproj sets for
 * its tests), it answers those ioctls on a pty: the modem lines keep what is set. Every other call
 * goes to the system's ioctl unchanged. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>
#include <sys/stat.h>
#include <sys/sysmacros.h>

#define MAX_FD 4096

static int lines[MAX_FD];

/* Unix98 pty slaves have majors 136-143. */
static int is_pty(int fd) {
  struct stat st;
  return fstat(fd, &st) == 0 && S_ISCHR(st.st_mode) && major(st.st_rdev) >= 136 && major(st.st_rdev) <= 143;
}

int ioctl(int fd, unsigned long request, ...) {
  static int (*sys_ioctl)(int, unsigned long, ...);
  va_list ap;
  va_start(ap, request);
  void *arg = va_arg(ap, void *);
  va_end(ap);
  if (!sys_ioctl) sys_ioctl = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");
  int r = sys_ioctl(fd, request, arg);
  if (r == -1 && errno == ENOTTY && fd >= 0 && fd < MAX_FD && is_pty(fd)) {
    switch (request) {
    case TIOCMGET: *(int *)arg = lines[fd]; return 0;
    case TIOCMSET: lines[fd] = *(int *)arg; return 0;
    case TIOCMBIS: lines[fd] |= *(int *)arg; return 0;
    case TIOCMBIC: lines[fd] &= ~*(int *)arg; return 0;
    }
  }
  return r;
}
