/* Shared by the native stand-ins (KSNet_ADSL.c, Koces_POS.c, kernel32stub.c): INI files and the VAN wire.
   Settings come from suclient.ini beside the library (found with dladdr).
   Wire (see stubs/VanServer/VanServer.vb): 4 ASCII digits = byte length of the payload, then the payload
   in code page 949; one request and one reply per connection. Mono hands strings over as UTF-8. */
#define _GNU_SOURCE
#include <arpa/inet.h>
#include <dlfcn.h>
#include <errno.h>
#include <iconv.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <sys/socket.h>
#include <sys/time.h>
#include <unistd.h>

static char *trim(char *s) {
  char *e;
  while (*s == ' ' || *s == '\t') s++;
  e = s + strlen(s);
  while (e > s && strchr(" \t\r\n", e[-1])) *--e = 0;
  return s;
}

/* Windows paths ("C:\x\suclient.ini", "bin\suclient.ini") become Unix ones. */
static void unix_path(const char *in, char *out, size_t n) {
  snprintf(out, n, "%s", in);
  for (char *p = out; *p; p++) if (*p == '\\') *p = '/';
}

/* value of key in [sec] of a plain "[section]" / "key=value" file into out; 1 if found */
static int ini_get(const char *file, const char *sec, const char *key, char *out, size_t n) {
  char line[1024], *s, *e;
  int in = 0, found = 0;
  FILE *f = fopen(file, "r");
  if (!f) return 0;
  while (!found && fgets(line, sizeof line, f)) {
    s = trim(line);
    if (*s == '[') {
      if ((e = strchr(s, ']'))) *e = 0;
      in = !strcasecmp(s + 1, sec);
    } else if (in && *s != ';' && (e = strchr(s, '='))) {
      *e = 0;
      if (!strcasecmp(trim(s), key)) found = snprintf(out, n, "%s", trim(e + 1)) >= 0;
    }
  }
  fclose(f);
  return found;
}

/* sets key=val in [sec], replacing the key, adding it at the end of its section, or adding the section */
static int ini_set(const char *file, const char *sec, const char *key, const char *val) {
  char tmp[4096], line[1024], copy[1024], *s, *e;
  int cur = 0, seen = 0, done = 0, nl = 1;
  FILE *in = fopen(file, "r"), *out;
  snprintf(tmp, sizeof tmp, "%s.tmp", file);
  if (!(out = fopen(tmp, "w"))) { if (in) fclose(in); return 0; }
  while (in && fgets(line, sizeof line, in)) {
    strcpy(copy, line);
    s = trim(copy);
    if (*s == '[') {
      if (cur && !done) done = fprintf(out, "%s=%s\n", key, val) > 0;
      if ((e = strchr(s, ']'))) *e = 0;
      cur = !strcasecmp(s + 1, sec);
      seen |= cur;
    } else if (cur && !done && *s != ';' && (e = strchr(s, '=')) && (*e = 0, !strcasecmp(trim(s), key))) {
      done = fprintf(out, "%s=%s\n", key, val) > 0;
      continue;
    }
    fputs(line, out);
    nl = line[strlen(line) - 1] == '\n';
  }
  if (!done) fprintf(out, "%s%s%s%s%s=%s\n", nl ? "" : "\n", seen ? "" : "[", seen ? "" : sec, seen ? "" : "]\n", key, val);
  if (in) fclose(in);
  fclose(out);
  return rename(tmp, file) == 0;
}

/* suclient.ini beside this library */
static void ini_path(char *out, size_t n) {
  Dl_info di;
  char *slash;
  dladdr((void *)ini_path, &di);
  snprintf(out, n, "%s", di.dli_fname);
  slash = strrchr(out, '/');
  snprintf(slash ? slash + 1 : out, n - (slash ? slash + 1 - out : 0), "suclient.ini");
}

static int setting(const char *sec, const char *key, char *out, size_t n) {
  char path[4096];
  ini_path(path, sizeof path);
  return ini_get(path, sec, key, out, n);
}

/* converts n bytes between encodings into out (NUL-terminated); returns the length or -1 */
static int conv(const char *from, const char *to, const char *in, size_t n, char *out, size_t cap) {
  iconv_t cd = iconv_open(to, from);
  char *ip = (char *)in, *op = out;
  size_t ol = cap - 1, r;
  if (cd == (iconv_t)-1) return -1;
  r = iconv(cd, &ip, &n, &op, &ol);
  iconv_close(cd);
  *op = 0;
  return r == (size_t)-1 ? -1 : (int)(op - out);
}

/* 0 when all n bytes moved; -2 when the peer did not answer within the timeout; -1 otherwise */
static int io_full(int fd, char *buf, int n, int sending) {
  for (int k; n > 0; buf += k, n -= k)
    if ((k = sending ? (int)send(fd, buf, n, MSG_NOSIGNAL) : (int)recv(fd, buf, n, 0)) <= 0)
      return k < 0 && (errno == EAGAIN || errno == EWOULDBLOCK) ? -2 : -1;
  return 0;
}

/* sends the UTF-8 request to host:port as CP949 and reads the framed reply (CP949) into rep;
   returns the reply length, -1 when it cannot connect or send, -2 when no reply comes within timeout s */
static int van_call(const char *host, int port, const char *utf8, char *rep, int cap, int timeout) {
  char buf[8192], head[5];
  int n = conv("UTF-8", "CP949", utf8, strlen(utf8), buf + 4, sizeof buf - 4), fd, r;
  struct sockaddr_in a = {.sin_family = AF_INET, .sin_port = htons(port)};
  struct timeval tv = {.tv_sec = timeout > 0 ? timeout : 10};
  if (n < 0 || n > 9999 || inet_pton(AF_INET, host, &a.sin_addr) != 1) return -1;
  if ((fd = socket(AF_INET, SOCK_STREAM, 0)) < 0) return -1;
  setsockopt(fd, SOL_SOCKET, SO_RCVTIMEO, &tv, sizeof tv);
  setsockopt(fd, SOL_SOCKET, SO_SNDTIMEO, &tv, sizeof tv);
  snprintf(head, sizeof head, "%04d", n);
  memcpy(buf, head, 4);
  r = connect(fd, (struct sockaddr *)&a, sizeof a) ? -1 : io_full(fd, buf, n + 4, 1);
  if (!r && !(r = io_full(fd, buf, 4, 0))) {
    buf[4] = 0;
    n = atoi(buf);
    r = n >= cap ? -1 : io_full(fd, rep, n, 0);
  }
  close(fd);
  if (r) return r;
  rep[n] = 0;
  return n;
}
