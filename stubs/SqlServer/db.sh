#!/usr/bin/env bash
# Starts MariaDB (own data folder under run/) and the SQL Server stand-in (127.0.0.1, port
# SQLSERVER_PORT, 1433 by default) when they are not running, and creates the PCS and SMS
# databases from 002_ValtatiaPCSInterface/Database when they are missing. Needs the solution built.
set -euo pipefail
root=$(cd "$(dirname "$0")/../.." && pwd)
run="$root/run"; data="$run/mariadb"; sock="$run/mysql.sock"
port=${SQLSERVER_PORT:-1433}
exe="$root/stubs/SqlServer/bin/Debug/net48/SqlServer.exe"
mkdir -p "$run"

if [ ! -d "$data/mysql" ]; then
  mariadb-install-db --datadir="$data" --auth-root-authentication-method=normal --skip-test-db > "$run/mariadb-install.log" 2>&1
fi
if ! mariadb-admin --socket="$sock" -uroot ping > /dev/null 2>&1; then
  (mariadbd --datadir="$data" --socket="$sock" --port=3307 --bind-address=127.0.0.1 --lower-case-table-names=1 \
     --user=root --pid-file="$run/mariadb.pid" > "$run/mariadb.log" 2>&1 &)
  for i in $(seq 1 120); do mariadb-admin --socket="$sock" -uroot ping > /dev/null 2>&1 && break; sleep 0.5; done
fi
# The login of the shipped connection strings.
mariadb --socket="$sock" -uroot -e "CREATE USER IF NOT EXISTS 'pcs'@'localhost' IDENTIFIED BY 'pcs'; GRANT ALL ON *.* TO 'pcs'@'localhost';"

for db in PCS SMS; do
  if [ -z "$(mariadb --socket="$sock" -uroot -N -e "SHOW DATABASES LIKE '${db,,}'")" ]; then
    mono "$exe" script --database "$db" --file "$root/002_ValtatiaPCSInterface/Database/$db.sql" --socket "$sock"
  fi
done

if ! (exec 3<> "/dev/tcp/127.0.0.1/$port") 2> /dev/null; then
  (mono "$exe" --port "$port" --socket "$sock" > "$run/sqlserver.log" 2>&1 &)
  for i in $(seq 1 80); do (exec 3<> "/dev/tcp/127.0.0.1/$port") 2> /dev/null && break; sleep 0.25; done
fi
