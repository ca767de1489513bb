#!/usr/bin/env bash
# Starts the stand-in servers on this machine (safe to run twice):
# - PostgreSQL 15 in place of the Oracle database: 127.0.0.1:55432, own data folder, role and
#   database "bumon" (password bumon), src/schema.sql and stubs/sample_data.sql loaded once.
# - CUPS with a cups-pdf queue "PDF" in place of the office printer (needs root); its output
#   lands as PDF files in ~/PDF of the printing user.
set -euo pipefail
root=$(cd "$(dirname "$0")/.." && pwd)
pgbin=/usr/lib/postgresql/15/bin
base=${BUMON_PG_BASE:-/var/tmp/frmBUMON_Out}
data=$base/pgdata
port=55432
as_pg() { if [ "$(id -u)" = 0 ]; then runuser -u postgres -- "$@"; else "$@"; fi; }

mkdir -p "$base"
[ "$(id -u)" = 0 ] && chown postgres: "$base"
if [ ! -s "$data/PG_VERSION" ]; then
  as_pg "$pgbin/initdb" -D "$data" -U postgres -E UTF8 --no-locale \
    --auth-local=trust --auth-host=scram-sha-256 >/dev/null
fi
if ! as_pg "$pgbin/pg_ctl" -D "$data" status >/dev/null 2>&1; then
  as_pg "$pgbin/pg_ctl" -D "$data" -w -l "$base/postgres.log" \
    -o "-c listen_addresses=127.0.0.1 -p $port -c unix_socket_directories=$data" start >/dev/null
fi
su_sql() { as_pg psql -h "$data" -p "$port" -U postgres -v ON_ERROR_STOP=1 -qtA "$@"; }
if [ "$(su_sql -c "SELECT 1 FROM pg_roles WHERE rolname = 'bumon'")" != 1 ]; then
  su_sql -c "CREATE ROLE bumon LOGIN PASSWORD 'bumon'"
  su_sql -c "CREATE DATABASE bumon OWNER bumon"
fi
export PGPASSWORD=bumon
if [ "$(psql -h 127.0.0.1 -p "$port" -U bumon -d bumon -qtAc "SELECT to_regclass('bumon') IS NOT NULL")" != t ]; then
  psql -h 127.0.0.1 -p "$port" -U bumon -d bumon -v ON_ERROR_STOP=1 -q \
    -f "$root/src/schema.sql" -f "$root/stubs/sample_data.sql"
fi

if [ "$(id -u)" = 0 ]; then
  lpstat -r 2>/dev/null | grep -q 'is running' || /etc/init.d/cups start >/dev/null
  for _ in $(seq 50); do lpstat -r 2>/dev/null | grep -q 'is running' && break; sleep 0.2; done
  lpstat -p PDF >/dev/null 2>&1 ||
    lpadmin -p PDF -E -v cups-pdf:/ -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd
fi
echo "stand-ins up: PostgreSQL 127.0.0.1:$port, printer queue PDF"
