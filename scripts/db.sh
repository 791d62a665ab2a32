#!/bin/bash
# Starts MariaDB on 127.0.0.1:3306 when it is not running, then (re)creates the company database
# and the Master database and loads LibDLPP/sql/*.sql in name order into the company database
# (a file may switch with USE Master;).
set -e
cd "$(dirname "$0")/.."
DB=${PP_DATABASE:-PPCompany01}
if ! mysqladmin -uroot status >/dev/null 2>&1; then
  mkdir -p /run/mysqld && chown mysql:mysql /run/mysqld 2>/dev/null || true
  [ -d /var/lib/mysql/mysql ] || mariadb-install-db --user=mysql >/dev/null
  (mysqld_safe --bind-address=127.0.0.1 --port=3306 --lower-case-table-names=1 >/dev/null 2>&1 &)
  for i in $(seq 60); do mysqladmin -uroot status >/dev/null 2>&1 && break; sleep 1; done
fi
mysql -uroot <<SQL
DROP DATABASE IF EXISTS \`$DB\`; CREATE DATABASE \`$DB\`;
DROP DATABASE IF EXISTS Master; CREATE DATABASE Master;
CREATE USER IF NOT EXISTS 'pp'@'127.0.0.1' IDENTIFIED BY 'pp';
CREATE USER IF NOT EXISTS 'pp'@'localhost' IDENTIFIED BY 'pp';
GRANT ALL ON *.* TO 'pp'@'127.0.0.1'; GRANT ALL ON *.* TO 'pp'@'localhost';
SQL
for f in LibDLPP/sql/*.sql; do
  [ -e "$f" ] || continue
  mysql -uroot "$DB" < "$f" || { echo "failed loading $f"; exit 1; }
done
