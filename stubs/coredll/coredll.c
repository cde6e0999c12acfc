/* Stand-in for coredll, the system library of Windows CE (and of the DorsaBex reader's stream
 * driver "RFD1:" behind it). Built by the build with gcc as libcoredll.so; only the functions the
 * program calls, doing their work on this machine: keys through XTest on $DISPLAY, the device id
 * from /etc/machine-id, power from /sys/class/power_supply (or the folder $COREDLL_POWER), named
 * events shared between processes (files under /tmp), and a reader that answers with the tag found
 * in the tag file ($COREDLL_TAGFILE, default /tmp/RFD1.tag). Strings come in as UTF-8 or UTF-16,
 * as the caller declares them. */
#define _GNU_SOURCE
#include <X11/Xlib.h>
#include <X11/keysym.h>
#include <X11/extensions/XTest.h>
#include <dirent.h>
#include <errno.h>
#include <fcntl.h>
#include <limits.h>
#include <linux/futex.h>
#include <pthread.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/file.h>
#include <sys/mman.h>
#include <sys/syscall.h>
#include <time.h>
#include <unistd.h>

typedef uint32_t DWORD;
#define WAIT_TIMEOUT 0x102
#define WAIT_FAILED 0xFFFFFFFFu
#define BAD ((void *)(intptr_t)-1) /* INVALID_HANDLE_VALUE */

static pthread_mutex_t mx = PTHREAD_MUTEX_INITIALIZER;
static pthread_cond_t cv = PTHREAD_COND_INITIALIZER;

static long long now_ms(void) {
  struct timespec t;
  clock_gettime(CLOCK_MONOTONIC, &t);
  return t.tv_sec * 1000LL + t.tv_nsec / 1000000;
}

/* A caller's string (UTF-8, or UTF-16 when its second byte is 0) as ASCII. */
static void text(const void *p, char *out, int n) {
  const unsigned char *s = p;
  int wide = s && s[0] && !s[1], i = 0;
  while (s && i < n - 1 && *s && *s >= 0x20 && *s < 0x7f && !(wide && s[1])) {
    out[i++] = *s;
    s += wide ? 2 : 1;
  }
  out[i] = 0;
}

/* ---- Handles: events, message queues, the reader driver and its stream ---- */
enum { FREE, EVENT, QUEUE, DEVICE, STREAM };
#define NH 64
static struct {
  int type, fd;
  int *ev;                    /* event: [0] signalled, [1] manual reset, in a shared file */
  unsigned char msg[16][16];  /* queue: power messages */
  int head, count, power, last;
} h[NH];

static void *put(int type) {
  for (int i = 1; i < NH; i++)
    if (h[i].type == FREE) {
      memset(&h[i], 0, sizeof h[i]);
      h[i].type = type;
      return (void *)(intptr_t)(i * 4);
    }
  return NULL;
}
static int at(void *p, int type) {
  intptr_t i = (intptr_t)p / 4;
  return ((intptr_t)p % 4 == 0 && i > 0 && i < NH && h[i].type == type) ? (int)i : 0;
}

/* ---- Keys (keybd_event): Windows virtual keys to the X display the program runs on ---- */
static KeySym keysym(int vk) {
  if (vk >= '0' && vk <= '9') return XK_0 + vk - '0';
  if (vk >= 'A' && vk <= 'Z') return XK_a + vk - 'A';
  if (vk >= 0x60 && vk <= 0x69) return XK_KP_0 + vk - 0x60;
  if (vk == 0x86) return XK_Return; /* Windows CE's action key, which stands for Enter */
  if (vk >= 0x70 && vk <= 0x87) return XK_F1 + vk - 0x70;
  switch (vk) {
  case 0x08: return XK_BackSpace;  case 0x09: return XK_Tab;       case 0x0D: return XK_Return;
  case 0x10: return XK_Shift_L;    case 0x11: return XK_Control_L; case 0x12: return XK_Alt_L;
  case 0x1B: return XK_Escape;     case 0x20: return XK_space;     case 0x21: return XK_Prior;
  case 0x22: return XK_Next;       case 0x23: return XK_End;       case 0x24: return XK_Home;
  case 0x25: return XK_Left;       case 0x26: return XK_Up;        case 0x27: return XK_Right;
  case 0x28: return XK_Down;       case 0x2E: return XK_Delete;
  }
  return NoSymbol;
}

void keybd_event(unsigned char vk, unsigned char scan, DWORD flags, DWORD extra) {
  static Display *d;
  KeySym ks = keysym(vk);
  pthread_mutex_lock(&mx);
  if (!d) d = XOpenDisplay(NULL);
  KeyCode kc = d && ks != NoSymbol ? XKeysymToKeycode(d, ks) : 0;
  if (kc) { /* a key the display's keyboard has */
    Window f, r, p, *c;
    int how;
    unsigned n;
    XGetInputFocus(d, &f, &how);
    if (f == None || f == PointerRoot) /* no window manager: the topmost window is the one in front */
      if (XQueryTree(d, DefaultRootWindow(d), &r, &p, &c, &n)) {
        XWindowAttributes a;
        while (n-- > 0)
          if (XGetWindowAttributes(d, c[n], &a) && a.map_state == IsViewable && !a.override_redirect) {
            XSetInputFocus(d, c[n], RevertToPointerRoot, CurrentTime);
            break;
          }
        XFree(c);
      }
    XTestFakeKeyEvent(d, kc, !(flags & 2), CurrentTime); /* 2 = KEYEVENTF_KEYUP */
    XFlush(d);
  }
  pthread_mutex_unlock(&mx);
}

/* PlaySound: this machine has no sound device to play a system sound on; the call is answered. */
int PlaySound(const char *sound, void *mod, DWORD flags) { return 1; }

/* ---- Volume: kept as set ---- */
static DWORD volume = 0xFFFFFFFF;
int waveOutSetVolume(void *hwo, DWORD v) { volume = v; return 0; }
int waveOutGetVolume(void *hwo, DWORD *v) { *v = volume; return 0; }

/* ---- Device id and program path ---- */
int KernelIoControl(DWORD code, void *in, DWORD insize, unsigned char *out, DWORD size,
                    DWORD *returned) {
  char id[64];
  unsigned char b[16];
  FILE *f = code == 0x01010054 ? fopen("/etc/machine-id", "r") : NULL; /* IOCTL_HAL_GET_DEVICEID */
  int ok = f && fscanf(f, "%32s", id) == 1 && strlen(id) == 32;
  if (f) fclose(f);
  if (!ok) { errno = 50; return 0; } /* ERROR_NOT_SUPPORTED */
  for (int i = 0; i < 16; i++) sscanf(id + 2 * i, "%2hhx", &b[i]);
  DWORD need = 20 + 16;
  if (returned) *returned = need;
  if (size < need) {
    if (out && size >= 4) memcpy(out, &need, 4);
    errno = 122; /* ERROR_INSUFFICIENT_BUFFER */
    return 0;
  }
  /* DEVICE_ID: size, then offset and length of the preset id and of the platform id */
  DWORD head[5] = {need, 20, 8, 28, 8};
  memcpy(out, head, 20);
  memcpy(out + 20, b, 16);
  errno = 0;
  return 1;
}

DWORD GetModuleFileName(void *module, char *name, DWORD size) {
  char cmd[4096], path[PATH_MAX] = "";
  int fd = open("/proc/self/cmdline", O_RDONLY), n = fd < 0 ? 0 : read(fd, cmd, sizeof cmd - 1);
  if (fd >= 0) close(fd);
  cmd[n < 0 ? 0 : n] = 0;
  /* Under mono the program is its first argument that is not an option. */
  if (strstr(cmd, "mono"))
    for (char *a = cmd + strlen(cmd) + 1; a < cmd + n; a += strlen(a) + 1)
      if (*a != '-') { if (!realpath(a, path)) path[0] = 0; break; }
  if (!path[0]) { n = readlink("/proc/self/exe", path, sizeof path - 1); path[n < 0 ? 0 : n] = 0; }
  if (module || !size) { errno = 6; return 0; } /* ERROR_INVALID_HANDLE: only the program's own */
  snprintf(name, size, "%s", path);
  return strlen(name);
}

/* ---- Power ---- */
typedef struct {
  uint8_t ac, flag, percent, r1; DWORD life, full;
  uint8_t r2, bflag, bpercent, r3; DWORD blife, bfull;
  DWORD volt, current, avg, interval, mah, temp, bvolt; uint8_t chem;
} POWER;

/* $COREDLL_POWER may name another folder laid out like it, for a caller's supplies. */
static const char *supplies(void) {
  const char *d = getenv("COREDLL_POWER");
  return d && *d ? d : "/sys/class/power_supply";
}

static long sysval(const char *dir, const char *name) {
  char p[512], v[64] = "";
  snprintf(p, sizeof p, "%s/%s/%s", supplies(), dir, name);
  FILE *f = fopen(p, "r");
  if (!f) return LONG_MIN;
  if (!fgets(v, sizeof v, f)) v[0] = 0;
  fclose(f);
  if (!strcmp(name, "type") || !strcmp(name, "status")) return v[0] == 'M' ? 1 : v[0] == 'B' ? 2 : v[0] == 'C' ? 3 : 0;
  return strtol(v, NULL, 10);
}

/* This machine's supplies: AC online and the battery unknown where it has none. */
static void power(POWER *s) {
  memset(s, 0, sizeof *s);
  s->ac = 1; s->flag = s->percent = s->bflag = s->bpercent = s->chem = 0xFF;
  s->life = s->full = s->blife = s->bfull = 0xFFFFFFFF;
  DIR *d = opendir(supplies());
  struct dirent *e;
  int mains = 0, online = 0;
  while (d && (e = readdir(d))) {
    long type = sysval(e->d_name, "type");
    if (type == 1) { mains = 1; online |= sysval(e->d_name, "online") == 1; }
    if (type != 2 || sysval(e->d_name, "capacity") == LONG_MIN) continue;
    long c = sysval(e->d_name, "capacity"), v = sysval(e->d_name, "voltage_now"),
         a = sysval(e->d_name, "current_now"), t = sysval(e->d_name, "temp");
    s->percent = c;
    s->flag = (c > 66 ? 1 : c > 33 ? 0 : c > 5 ? 2 : 4) | (sysval(e->d_name, "status") == 3 ? 8 : 0);
    if (v != LONG_MIN) s->volt = v / 1000;
    if (a != LONG_MIN) s->current = a / 1000;
    if (t != LONG_MIN) s->temp = t;
  }
  if (d) closedir(d);
  if (mains) s->ac = online;
}

DWORD GetSystemPowerStatusEx(POWER *s, int update) {
  POWER p;
  power(&p);
  memcpy(s, &p, 24);
  return 1;
}

DWORD GetSystemPowerStatusEx2(POWER *s, DWORD len, int update) {
  POWER p;
  power(&p);
  if (len > sizeof p) len = sizeof p;
  memcpy(s, &p, len);
  return len;
}

/* ---- Message queues with the power notifications of this machine ---- */
typedef struct { DWORD size, flags, max, maxmsg; int read; } MSGQOPTIONS;

/* Posts POWER_BROADCAST messages for changes of the supplies since the last look: the status
 * (PBT_POWERSTATUSCHANGE) and, when the battery turns critical, PBT_TRANSITION to critical. */
static int state(void) {
  POWER p;
  power(&p);
  return p.ac << 8 | p.flag;
}

static void look(int i) {
  if (!h[i].power) return;
  int now = state(), was = h[i].last;
  h[i].last = now;
  if (was == now) return;
  DWORD m[2][4] = {{4, 0, 0, 0}, {1, 0x40000, 0, 0}};
  int crit = (now & 0xFF) != 0xFF && (now & 4), wascrit = (was & 0xFF) != 0xFF && (was & 4);
  for (int k = 0; k < 1 + (crit && !wascrit) && h[i].count < 16; k++) {
    if (!(h[i].power & m[k][0])) continue;
    memcpy(h[i].msg[(h[i].head + h[i].count++) % 16], m[k], 16);
  }
}

void *CreateMsgQueue(const void *name, MSGQOPTIONS *o) {
  pthread_mutex_lock(&mx);
  void *q = put(QUEUE);
  pthread_mutex_unlock(&mx);
  return q;
}

void *RequestPowerNotifications(void *q, DWORD flags) {
  pthread_mutex_lock(&mx);
  int i = at(q, QUEUE);
  if (i) { h[i].power = flags; h[i].last = state(); }
  pthread_mutex_unlock(&mx);
  return i ? q : NULL;
}

int StopPowerNotifications(void *n) {
  pthread_mutex_lock(&mx);
  int i = at(n, QUEUE);
  if (i) h[i].power = 0;
  pthread_mutex_unlock(&mx);
  return i != 0;
}

int ReadMsgQueue(void *q, unsigned char *buf, DWORD size, DWORD *read, int timeout, DWORD *flags) {
  long long end = now_ms() + timeout;
  pthread_mutex_lock(&mx);
  int i = at(q, QUEUE);
  while (i && (look(i), !h[i].count) && (timeout < 0 || now_ms() < end)) {
    pthread_mutex_unlock(&mx);
    usleep(100000);
    pthread_mutex_lock(&mx);
  }
  int ok = i && h[i].count;
  if (ok) {
    memcpy(buf, h[i].msg[h[i].head], size < 16 ? size : 16);
    h[i].head = (h[i].head + 1) % 16;
    h[i].count--;
    *read = size < 16 ? size : 16;
    *flags = 0;
  }
  pthread_mutex_unlock(&mx);
  errno = ok ? 0 : 1460; /* ERROR_TIMEOUT */
  return ok;
}

/* ---- Named events, shared between processes through a file mapped by each handle; a file
 * lock marks it open, so the first handle after all were closed starts it afresh ---- */
void *CreateEvent(void *attr, int manual, int initial, const void *name) {
  char n[200], path[256];
  text(name, n, sizeof n);
  for (char *c = n; *c; c++) if (*c == '/') *c = '_';
  snprintf(path, sizeof path, "/tmp/coredll-event-%s", n);
  int fd = open(path, O_RDWR | O_CREAT | O_CLOEXEC, 0666);
  if (fd < 0 || ftruncate(fd, 8) < 0) { if (fd >= 0) close(fd); return NULL; }
  int mfd = open(path, O_RDWR | O_CLOEXEC); /* the mapping's own: the lock goes with fd alone */
  int *ev = mmap(NULL, 8, PROT_READ | PROT_WRITE, MAP_SHARED, mfd, 0);
  close(mfd);
  if (ev == MAP_FAILED) { close(fd); return NULL; }
  int fresh = flock(fd, LOCK_EX | LOCK_NB) == 0;
  if (fresh) { ev[0] = initial != 0; ev[1] = manual != 0; }
  flock(fd, LOCK_SH);
  pthread_mutex_lock(&mx);
  void *e = put(EVENT);
  int i = at(e, EVENT);
  if (i) { h[i].fd = fd; h[i].ev = ev; } else { munmap(ev, 8); close(fd); }
  pthread_mutex_unlock(&mx);
  errno = fresh ? 0 : 183; /* ERROR_ALREADY_EXISTS */
  return e;
}

int EventModify(void *e, int how) { /* 1 pulse, 2 reset, 3 set */
  int i = at(e, EVENT);
  if (!i) return 0;
  __atomic_store_n(&h[i].ev[0], how != 2, __ATOMIC_SEQ_CST);
  if (how != 2) syscall(SYS_futex, &h[i].ev[0], FUTEX_WAKE, INT_MAX, NULL, NULL, 0);
  if (how == 1) { usleep(1000); __atomic_store_n(&h[i].ev[0], 0, __ATOMIC_SEQ_CST); }
  return 1;
}

/* ---- The DorsaBex reader's stream driver "RFD1:" ----
 * Commands and replies are UTF-16 text: three letters, the reader's address in two hex digits,
 * then the rest. VER is answered with the version; a read (RDT) with TAG and the tag of the tag
 * file, or NOTAG when the file holds none at the end of the reading time; STP ends a read. */
static int rfd_on, reading;
static long long read_end;
static char reply[8][128], raddr[3];
static int nreply;

static void answer(const char *s) {
  if (nreply < 8) snprintf(reply[nreply++], 128, "%s", s);
  pthread_cond_broadcast(&cv);
}

static void tag(void) {
  char t[100] = "", r[128];
  const char *file = getenv("COREDLL_TAGFILE");
  FILE *f = fopen(file && *file ? file : "/tmp/RFD1.tag", "r");
  if (f) { if (fscanf(f, "%99s", t) != 1) t[0] = 0; fclose(f); }
  if (!t[0] && now_ms() < read_end) return;
  snprintf(r, sizeof r, "TAG%s %s", raddr, t[0] ? t : "NOTAG");
  reading = 0;
  answer(r);
}

typedef struct { DWORD size; void *dev; } DEVINFO; /* DEVMGR_DEVICE_INFORMATION, as far as read */

void *FindFirstDevice(int how, const void *pattern, DEVINFO *info) {
  char p[32];
  text(pattern, p, sizeof p);
  pthread_mutex_lock(&mx);
  for (int i = 1; i < NH && info->size >= 16; i++)
    if (rfd_on && h[i].type == DEVICE && !strncmp(p, "RFD1:", strcspn(p, "*"))) info->dev = (void *)(intptr_t)(i * 4);
  pthread_mutex_unlock(&mx);
  errno = info->dev ? 0 : 18; /* ERROR_NO_MORE_FILES */
  return info->dev ? info->dev : BAD;
}

void *ActivateDeviceEx(const void *key, void *res, DWORD n, void *param) {
  pthread_mutex_lock(&mx);
  void *d = rfd_on ? NULL : put(DEVICE);
  rfd_on = d != NULL;
  pthread_mutex_unlock(&mx);
  return d;
}

int DeactivateDevice(void *d) {
  pthread_mutex_lock(&mx);
  int i = at(d, DEVICE);
  if (i) { h[i].type = FREE; rfd_on = reading = nreply = 0; }
  pthread_mutex_unlock(&mx);
  return i != 0;
}

void *CreateFile(const void *name, DWORD access, DWORD share, void *sec, DWORD disp, DWORD flags,
                 void *tmpl) {
  char n[16];
  text(name, n, sizeof n);
  pthread_mutex_lock(&mx);
  void *s = rfd_on && !strcmp(n, "RFD1:") ? put(STREAM) : NULL;
  pthread_mutex_unlock(&mx);
  if (!s) errno = 2; /* ERROR_FILE_NOT_FOUND */
  return s ? s : BAD;
}

int WriteFile(void *s, const void *buf, DWORD size, DWORD *written, void *ov) {
  char c[64];
  text(buf, c, size / 2 + 1 < sizeof c ? size / 2 + 1 : sizeof c);
  pthread_mutex_lock(&mx);
  int ok = at(s, STREAM) != 0;
  if (ok && !strncmp(c, "VER", 3)) answer("VER.1.0.0");
  if (ok && !strncmp(c, "RDT", 3) && strlen(c) >= 5) {
    memcpy(raddr, c + 3, 2);
    int secs = atoi(c + 5 + (c[5] && (c[5] < '0' || c[5] > '9')));
    read_end = now_ms() + 1000LL * (secs > 0 ? secs : 5);
    reading = 1;
    tag();
  }
  if (ok && !strncmp(c, "STP", 3)) reading = 0;
  pthread_mutex_unlock(&mx);
  if (written) *written = ok ? size : 0;
  return ok;
}

/* Waits up to a quarter second for a reply, so a caller's read loop can look at its own state. */
int ReadFile(void *s, unsigned char *buf, DWORD size, int *read, void *ov) {
  long long end = now_ms() + 250;
  pthread_mutex_lock(&mx);
  *read = 0;
  while (at(s, STREAM) && !nreply && now_ms() < end) {
    if (reading) tag();
    struct timespec t;
    clock_gettime(CLOCK_REALTIME, &t);
    t.tv_nsec += 50000000;
    if (t.tv_nsec >= 1000000000) { t.tv_sec++; t.tv_nsec -= 1000000000; }
    if (!nreply) pthread_cond_timedwait(&cv, &mx, &t);
  }
  int ok = at(s, STREAM) != 0;
  if (ok && nreply) {
    int n = strlen(reply[0]);
    for (int k = 0; k < n && 2 * k + 1 < (int)size; k++) { buf[2 * k] = reply[0][k]; buf[2 * k + 1] = 0; *read += 2; }
    memmove(reply[0], reply[1], sizeof reply - sizeof reply[0]);
    nreply--;
  }
  pthread_mutex_unlock(&mx);
  return ok;
}

/* ---- Waits and handles of every kind ---- */
DWORD WaitForSingleObject(void *o, int ms) {
  long long end = now_ms() + ms;
  int i;
  if ((i = at(o, QUEUE))) { /* a queue is signalled while it holds a message */
    for (;;) {
      pthread_mutex_lock(&mx);
      look(i);
      int n = h[i].count;
      pthread_mutex_unlock(&mx);
      if (n) return 0;
      if (ms >= 0 && now_ms() >= end) return WAIT_TIMEOUT;
      usleep(ms >= 0 && end - now_ms() < 100 ? (end - now_ms()) * 1000 : 100000);
    }
  }
  if (!(i = at(o, EVENT))) return WAIT_FAILED;
  int *ev = h[i].ev;
  for (;;) {
    int one = 1;
    if (ev[1] ? __atomic_load_n(&ev[0], __ATOMIC_SEQ_CST)
              : __atomic_compare_exchange_n(&ev[0], &one, 0, 0, __ATOMIC_SEQ_CST, __ATOMIC_SEQ_CST))
      return 0;
    long long left = end - now_ms();
    if (ms >= 0 && left <= 0) return WAIT_TIMEOUT;
    struct timespec t = {left / 1000, left % 1000 * 1000000};
    syscall(SYS_futex, &ev[0], FUTEX_WAIT, 0, ms >= 0 ? &t : NULL, NULL, 0);
  }
}

int CloseHandle(void *o) {
  pthread_mutex_lock(&mx);
  intptr_t i = (intptr_t)o / 4;
  int ok = at(o, EVENT) || at(o, QUEUE) || at(o, STREAM);
  if (ok && h[i].type == EVENT) close(h[i].fd); /* the mapping stays: a wait may still use it */
  if (ok) h[i].type = FREE;
  pthread_cond_broadcast(&cv);
  pthread_mutex_unlock(&mx);
  return ok;
}

int CloseMsgQueue(void *q) { return CloseHandle(q); }
