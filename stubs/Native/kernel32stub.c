/* Stands in for the kernel32 calls the code makes (src/modKFTC.vb, src/modCashAuth.vb):
   WritePrivateProfileStringA on real INI files (plain "[section]" / "key=value", the format clientSetupRead
   reads; Windows paths are taken with '/' for '\') and GetComputerNameA.
   The Declares' "As Long" is 64-bit in VB.NET. */
#include "van.h"

int64_t WritePrivateProfileStringA(const char *sec, const char *key, const char *val, const char *file) {
  char path[4096];
  unix_path(file, path, sizeof path);
  return ini_set(path, sec, key, val ? val : "");
}

int64_t GetComputerNameA(char *buf, int64_t size) {
  return size > 0 && gethostname(buf, size) == 0;
}
