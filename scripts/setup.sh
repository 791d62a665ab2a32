#!/bin/bash
# Installs what is missing (Debian packages), then starts the services the program and the tests
# use, all on 127.0.0.1: MariaDB (3306, schema and seed loaded afresh), the SQL Server stand-in
# (1433), an SMTP server (25, mails kept in run/mail) and a private CUPS (6310, default printer
# "PDF" writing run/print/out.ps).
set -e
cd "$(dirname "$0")/.."
ROOT=$PWD
PKGS="mono-complete xvfb xauth libgdiplus fonts-dejavu-core mariadb-server python3-aiosmtpd cups cups-bsd printer-driver-cups-pdf ghostscript poppler-utils"
MISSING=$(for p in $PKGS; do dpkg -s $p >/dev/null 2>&1 || echo $p; done)
if [ -n "$MISSING" ]; then
  apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $MISSING >/dev/null
fi
mkdir -p run/mail/tmp run/mail/new run/mail/cur run/print run/cups/spool run/cups/state run/cups/cache run/cups/tmp
for d in Reports Images Backup/Errors Attachments Temp EmailLog; do mkdir -p run/$d; done
bash scripts/db.sh
[ -x scripts/helpdb.sh ] && bash scripts/helpdb.sh
# SMTP
if ! (exec 3<>/dev/tcp/127.0.0.1/25) 2>/dev/null; then
  (setsid /usr/bin/python3 -m aiosmtpd -n -l 127.0.0.1:25 -c aiosmtpd.handlers.Mailbox "$ROOT/run/mail" >/dev/null 2>&1 &)
fi
# CUPS
if ! (exec 3<>/dev/tcp/127.0.0.1/6310) 2>/dev/null; then
  cat > run/cups/cupsd.conf <<CONF
Listen 127.0.0.1:6310
LogLevel warn
DefaultAuthType None
<Location />
  Order allow,deny
  Allow all
</Location>
<Location /admin>
  Order allow,deny
  Allow all
</Location>
CONF
  cat > run/cups/cups-files.conf <<CONF
ServerRoot $ROOT/run/cups
RequestRoot $ROOT/run/cups/spool
StateDir $ROOT/run/cups/state
CacheDir $ROOT/run/cups/cache
TempDir $ROOT/run/cups/tmp
ErrorLog $ROOT/run/cups/error_log
AccessLog $ROOT/run/cups/access_log
PageLog $ROOT/run/cups/page_log
FileDevice Yes
DataDir /usr/share/cups
ServerBin /usr/lib/cups
User lp
Group lp
CONF
  chmod -R 777 run/cups run/print
  /usr/sbin/cupsd -c "$ROOT/run/cups/cupsd.conf" -s "$ROOT/run/cups/cups-files.conf"
  for i in $(seq 20); do (exec 3<>/dev/tcp/127.0.0.1/6310) 2>/dev/null && break; sleep 0.5; done
  CUPS_SERVER=127.0.0.1:6310 lpadmin -p PDF -E -v "file://$ROOT/run/print/out.ps" -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd 2>/dev/null
  CUPS_SERVER=127.0.0.1:6310 lpadmin -d PDF
fi
