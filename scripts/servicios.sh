#!/usr/bin/env bash
# Starts, each as its own process on loopback, MariaDB (port 13306) with the project's schemas
# loaded, the SQL Server stand-in (port 14330) in front of it, and the image compression
# stand-in (port 18090). State and logs go to run/.
set -e
raiz="$(cd "$(dirname "$0")/.." && pwd)"
run="$raiz/run"
mkdir -p "$run"
if ! mysqladmin --protocol=tcp -h127.0.0.1 -P13306 -uroot ping >/dev/null 2>&1; then
  if [ ! -d "$run/mariadb/mysql" ]; then
    mariadb-install-db --no-defaults --user=root --datadir="$run/mariadb" --auth-root-authentication-method=normal >"$run/mariadb-install.log" 2>&1
  fi
  (mysqld --no-defaults --user=root --datadir="$run/mariadb" --socket="$run/mysqld.sock" --pid-file="$run/mysqld.pid" \
      --bind-address=127.0.0.1 --port=13306 --skip-name-resolve >"$run/mariadb.log" 2>&1 &)
  for i in $(seq 60); do mysqladmin --protocol=tcp -h127.0.0.1 -P13306 -uroot ping >/dev/null 2>&1 && break; sleep 1; done
fi
mysql --protocol=tcp -h127.0.0.1 -P13306 -uroot <<'SQL'
CREATE DATABASE IF NOT EXISTS evtato CHARACTER SET utf8mb4;
CREATE USER IF NOT EXISTS 'evtato'@'127.0.0.1' IDENTIFIED BY 'evtato';
GRANT ALL ON evtato.* TO 'evtato'@'127.0.0.1';
SQL
for f in "$raiz"/002_FuncionesGenerales10/sql/*.sql "$raiz"/001_AdminEvtatoMagento/sql/*.sql; do
  mysql --protocol=tcp -h127.0.0.1 -P13306 -uroot evtato < "$f"
done
if ! (exec 3<>/dev/tcp/127.0.0.1/14330) 2>/dev/null; then
  (dotnet "$raiz/stubs/sqlserver/bin/Debug/net10.0/SqlServerStandIn.dll" 14330 127.0.0.1 13306 >"$run/sqlserver.log" 2>&1 &)
  for i in $(seq 30); do (exec 3<>/dev/tcp/127.0.0.1/14330) 2>/dev/null && break; sleep 1; done
fi
if ! (exec 3<>/dev/tcp/127.0.0.1/18090) 2>/dev/null; then
  (dotnet "$raiz/stubs/tinypng/bin/Debug/net10.0/TinyPngStandIn.dll" 18090 >"$run/tinypng.log" 2>&1 &)
  for i in $(seq 30); do (exec 3<>/dev/tcp/127.0.0.1/18090) 2>/dev/null && break; sleep 1; done
fi
