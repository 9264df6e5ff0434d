/* Stands in for the kernel32 calls the code makes (src/modKFTC.vb, src/modCashAuth.vb):
   WritePrivateProfileStringA on real INI files (plain "[section]" / "key=value", the format clientSetupRead
   reads; Windows paths are taken with '/' for '\') and GetComputerNameA.
   WritePrivateProfileStringA's "As Long" is 64-bit in VB.NET. */
#include "van.h"

int64_t WritePrivateProfileStringA(const char *sec, const char *key, const char *val, const char *file) {
  char path[4096];
  unix_path(file, path, sizeof path);
  return ini_set(path, sec, key, val ? val : "");
}

/* size points to the buffer's size; on success it is set to the name's length. */
int32_t GetComputerNameA(char *buf, uint32_t *size) {
  if (*size == 0 || gethostname(buf, *size) != 0) return 0;
  *size = strlen(buf);
  return 1;
}
