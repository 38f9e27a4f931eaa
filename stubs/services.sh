#!/bin/bash
# Starts the services that stand in for Microsoft SQL Server on this machine: MariaDB (the storage),
# a local Kerberos KDC (for Trusted_Connection logins) and the TDS stand-in (stubs/SqlServer).
# Idempotent: a service already running is left alone. Run as root.
set -e
ROOT="$(cd "$(dirname "${BASH_SOURCE[0]}")/.." && pwd)"
W="$ROOT/work"
mkdir -p "$W/logs" "$W/run"
up() { timeout 1 bash -c "exec 3<>/dev/tcp/127.0.0.1/$1" 2>/dev/null; }
# waits until port $1 answers while process $2 lives
waitport() { for _ in $(seq 1 240); do up "$1" && return 0; kill -0 "$2" 2>/dev/null || break; sleep 0.5; done
  echo "port $1 does not answer (see $W/logs)" >&2; return 1; }

# MariaDB: data in work/mariadb, socket work/run/mysqld.sock, port 3306 on 127.0.0.1.
if ! mariadb-admin --socket="$W/run/mysqld.sock" -uroot ping >/dev/null 2>&1; then
  if up 3306; then echo "port 3306 is taken by another server; stop it first" >&2; exit 1; fi
  if [ ! -d "$W/mariadb/mysql" ]; then
    mariadb-install-db --user=root --datadir="$W/mariadb" --lower-case-table-names=1 \
      --auth-root-authentication-method=normal --skip-test-db >"$W/logs/mariadb-install.log" 2>&1
  fi
  nohup mariadbd --no-defaults --user=root --datadir="$W/mariadb" --socket="$W/run/mysqld.sock" \
    --port=3306 --bind-address=127.0.0.1 --lower-case-table-names=1 --pid-file="$W/run/mariadb.pid" \
    --character-set-server=utf8mb4 --collation-server=utf8mb4_uca1400_as_ci \
    --log-error="$W/logs/mariadb.err" --innodb-buffer-pool-size=256M --max-connections=500 \
    --skip-name-resolve --innodb-strict-mode=0 --table-definition-cache=12000 --table-open-cache=8000 >/dev/null 2>&1 </dev/null &
  waitport 3306 $!
fi

# Kerberos: realm, KDC and principals in work/krb5 (krb5.sh), ticket for the user.
bash "$ROOT/stubs/SqlServer/krb5.sh" start

# The TDS stand-in on 127.0.0.1:1433.
if ! up 1433; then
  P="$ROOT/stubs/SqlServer"
  dotnet build -c Release "$P/SqlServer.csproj" -o "$W/sqlserver-bin" >"$W/logs/sqlserver-build.log" 2>&1 \
    || { tail -20 "$W/logs/sqlserver-build.log" >&2; exit 1; }
  MARIADB_SOCKET="$W/run/mysqld.sock" SQLSERVER_DATA="$W" nohup dotnet "$W/sqlserver-bin/SqlServer.dll" \
    >>"$W/logs/sqlserver.log" 2>&1 </dev/null &
  echo $! >"$W/run/sqlserver.pid"
  waitport 1433 $!
fi
