/* Stands in for KSNet_ADSL.dll (ITInT), whose RequestApproval is declared as ReqAppr in src/modCashAuth.vb:
   sends the request to ip:port (the VAN stand-in) and writes the reply into the caller's StringBuilder.
   An ip listed in [VAN Route] of suclient.ini (e.g. 203.0.113.10=127.0.0.1, the fixed address of
   ITInTCashCancel) goes to the host given there and to [VAN] Port instead. */
#include "van.h"

/* returns the reply length, or -1 (cannot connect/send, or a bad reply) / -2 (no reply within timeout s) */
int RequestApproval(const char *ip, int port, int media, const char *msg, int len, char *recvbuf, int timeout, int options) {
  char host[256], p[16] = "", rep[4096];
  int n;
  (void)media; (void)len; (void)options;
  if (setting("VAN Route", ip, host, sizeof host)) port = setting("VAN", "Port", p, sizeof p) ? atoi(p) : port;
  else snprintf(host, sizeof host, "%s", ip);
  recvbuf[0] = 0;
  if ((n = van_call(host, port, msg, rep, sizeof rep, timeout)) < 0) return n;
  /* Mono reads the StringBuilder back as UTF-8; its capacity in the code is 2048 */
  return conv("CP949", "UTF-8", rep, n, recvbuf, 2048);
}
