#!/usr/bin/env bash
# Starts the stand-ins of this program's databases (see README): one MariaDB server on
# 127.0.0.1:3306 with its own data folder, the SYRINEX database "syrinex" with its schema, an
# empty import database "syrinex_import", the login syrinex/syrinex for both, and the ODBC
# drivers "MySQL ODBC 3.51 Driver" (MariaDB's) and "SQL Server" (the stand-in in sqlserver/).
# Runs as root; safe to run again.
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
data=${SYRINEX_MARIADB_DATA:-/var/lib/syrinex-mariadb}
sql="mariadb --protocol=socket -uroot"

if ! mariadb-admin --protocol=socket -uroot ping >/dev/null 2>&1; then
  mkdir -p /run/mysqld && chown mysql:mysql /run/mysqld
  if [ ! -d "$data/mysql" ]; then
    mkdir -p "$data" && chown mysql:mysql "$data"
    mariadb-install-db --user=mysql --datadir="$data" --lower-case-table-names=1 \
      --auth-root-authentication-method=socket >/dev/null
  fi
  nohup mariadbd --user=mysql --datadir="$data" --bind-address=127.0.0.1 --port=3306 \
    --socket=/run/mysqld/mysqld.sock --lower-case-table-names=1 \
    --character-set-server=utf8mb4 >"$data.log" 2>&1 &
  for _ in $(seq 60); do
    mariadb-admin --protocol=socket -uroot ping >/dev/null 2>&1 && break
    sleep 1
  done
fi

$sql <<SQL
CREATE DATABASE IF NOT EXISTS syrinex CHARACTER SET utf8mb4;
CREATE DATABASE IF NOT EXISTS syrinex_import CHARACTER SET utf8mb4;
CREATE USER IF NOT EXISTS 'syrinex'@'%' IDENTIFIED BY 'syrinex';
CREATE USER IF NOT EXISTS 'syrinex'@'localhost' IDENTIFIED BY 'syrinex';
GRANT ALL ON syrinex.* TO 'syrinex'@'%';
GRANT ALL ON syrinex.* TO 'syrinex'@'localhost';
GRANT ALL ON syrinex_import.* TO 'syrinex'@'%';
GRANT ALL ON syrinex_import.* TO 'syrinex'@'localhost';
SQL
$sql syrinex <"$here/syrinex/schema.sql"
$sql <"$here/sqlserver/setup.sql"
$sql -e "GRANT SELECT ON sys.databases TO 'syrinex'@'%'; GRANT SELECT ON sys.databases TO 'syrinex'@'localhost';"

maodbc=$(find /usr/lib -name libmaodbc.so | head -n 1)
gcc -shared -fPIC -D_GNU_SOURCE -DREAL_DRIVER="\"$maodbc\"" -o "$here/sqlserver/sqlserver-standin.so" \
  "$here/sqlserver/sqlserver.c" -ldl
ini=$(mktemp)
printf '[MySQL ODBC 3.51 Driver]\nDriver=%s\n\n[SQL Server]\nDriver=%s\n' "$maodbc" "$here/sqlserver/sqlserver-standin.so" >"$ini"
odbcinst -i -d -f "$ini" >/dev/null
rm -f "$ini"
echo "stand-ins ready: MariaDB on 127.0.0.1:3306, drivers 'MySQL ODBC 3.51 Driver' and 'SQL Server'"
