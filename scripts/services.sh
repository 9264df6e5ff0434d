#!/usr/bin/env bash
# Starts what the plug-in needs on this machine: MariaDB (with the talle user and database loaded
# from src/schema.sql), the printer stand-in (CUPS with the cups-pdf printer as default) and the
# VAN stand-in (bin/VanServer.exe). Each is started only when it is not already running.
# Usage: scripts/services.sh [database]   (default: talle)
set -e
cd "$(dirname "$0")/.."
DB=${1:-talle}
if ! mysqladmin ping >/dev/null 2>&1; then
  service mariadb start >/dev/null || (mysqld_safe >/dev/null 2>&1 &)
  for i in $(seq 30); do mysqladmin ping >/dev/null 2>&1 && break; sleep 1; done
fi
mysql -e "CREATE USER IF NOT EXISTS 'talle'@'localhost' IDENTIFIED BY 'talle';
  CREATE USER IF NOT EXISTS 'talle'@'127.0.0.1' IDENTIFIED BY 'talle';
  GRANT ALL ON *.* TO 'talle'@'localhost'; GRANT ALL ON *.* TO 'talle'@'127.0.0.1';"
mysql -e "CREATE DATABASE IF NOT EXISTS \`$DB\`" && mysql "$DB" < src/schema.sql
if ! lpstat -r >/dev/null 2>&1 || lpstat -r | grep -q "not running"; then
  (service cups start >/dev/null 2>&1 || /usr/sbin/cupsd) ; sleep 2
fi
if ! lpstat -p PDF >/dev/null 2>&1; then
  lpadmin -p PDF -v cups-pdf:/ -E -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd 2>/dev/null || lpadmin -p PDF -v cups-pdf:/ -E
fi
lpoptions -d PDF >/dev/null
if ! pgrep -f "mono VanServer.exe" >/dev/null; then
  (cd bin && setsid mono VanServer.exe </dev/null >/tmp/vanserver.log 2>&1 &)
  sleep 2
fi
