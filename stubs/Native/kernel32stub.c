/* Stands in for the kernel32 calls the code declares (src/modKFTC.vb, src/modCashAuth.vb):
   GetPrivateProfileStringA / WritePrivateProfileStringA on real INI files (plain "[section]" / "key=value",
   the format clientSetupRead reads; Windows paths are taken with '/' for '\') and GetComputerNameA.
   The Declares' "As Long" is 64-bit in VB.NET. */
#include "van.h"

int64_t GetPrivateProfileStringA(const char *sec, const char *key, const char *def, char *ret, int64_t size, const char *file) {
  char path[4096], val[1024];
  unix_path(file, path, sizeof path);
  if (size <= 0) return 0;
  int64_t n = 0;
  snprintf(ret, size, "%s", ini_get(path, sec, key, val, sizeof val) ? val : def ? def : "");
  for (char *p = ret; *p; p++) n += (*p & 0xC0) != 0x80; /* characters, as Mono reads the UTF-8 back */
  return n;
}

int64_t WritePrivateProfileStringA(const char *sec, const char *key, const char *val, const char *file) {
  char path[4096];
  unix_path(file, path, sizeof path);
  return ini_set(path, sec, key, val ? val : "");
}

int64_t GetComputerNameA(char *buf, int64_t size) {
  return size > 0 && gethostname(buf, size) == 0;
}
