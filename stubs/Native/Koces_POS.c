/* Stands in for Koces_POS.dll, whose KSNET_cash_authA / KSNET_cash_cancelA are imported in
   src/modCashAuth.vb: sends the cash-receipt request to the VAN stand-in at [VAN] Host/Port of
   suclient.ini and lays the reply bytes (code page 949, as the real library hands them over) into the
   KSNETCashRes structure, whose fields sit at the reply's positions up to Notice2.
   Returns the reply length, or the failures the code knows:
   -1 cannot connect or send (승인 요청 오류), -2 no reply within 10 s (Timeout),
   -4 no VAN settings, the terminal is not set up (다운로드 후 거래요망),
   -5 the reply is for another terminal ID (단말기ID 불일치). -9 (customer input cancelled) needs a PIN pad: never. */
#include "van.h"

#define KSNET_CASH_RES_SIZE 451

static int koces(const char *cash, char *res) {
  char host[256], port[16], rep[4096], req[8192];
  int n;
  memset(res, ' ', KSNET_CASH_RES_SIZE);
  if (!setting("VAN", "Host", host, sizeof host) || !setting("VAN", "Port", port, sizeof port)) return -4;
  if ((n = van_call(host, atoi(port), cash, rep, sizeof rep, 10)) < 0) return n;
  /* terminal ID: bytes 4..13 of request and reply */
  if (conv("UTF-8", "CP949", cash, strlen(cash), req, sizeof req) >= 13 && (n < 13 || memcmp(req + 3, rep + 3, 10))) return -5;
  memcpy(res, rep, n < KSNET_CASH_RES_SIZE ? n : KSNET_CASH_RES_SIZE);
  return n;
}

int KSNET_cash_authA(const char *cash, char *res) { return koces(cash, res); }
int KSNET_cash_cancelA(const char *cash, char *res) { return koces(cash, res); }
