#!/usr/bin/env bash
# SQL Server stand-in (see README, "Stand-ins"): starts PostgreSQL on this machine, builds the
# stand-in, and starts it in the background on 127.0.0.1; a database that is new is created from
# 009_BD/sql/schema.sql. Runs as root with no standard input (CI).
#   start.sh [port] [database]     port: $SQLSERVER_PORT or 1433; database: Contabilidad
# Settings (environment): SQLSERVER_PG_HOST (127.0.0.1), SQLSERVER_PG_PORT (the cluster's port),
# SQLSERVER_PG_USER / SQLSERVER_PG_PASSWORD (the role the stand-in uses, made if missing: sqlstandin),
# or SQLSERVER_PG (a whole Npgsql connection string; then no role is made).
# Pid and log: /tmp/sqlserver-standin-PORT.pid, /tmp/sqlserver-standin-PORT.log
set -euo pipefail

here="$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)"
port="${1:-${SQLSERVER_PORT:-1433}}"
database="${2:-Contabilidad}"
schema="$here/../../009_BD/sql/schema.sql"
pidfile=/tmp/sqlserver-standin-$port.pid
logfile=/tmp/sqlserver-standin-$port.log

answers() { (exec 3<>"/dev/tcp/127.0.0.1/$1") 2>/dev/null; }

if answers "$port"; then
  echo "SQL Server stand-in: 127.0.0.1:$port already answers (pid $(cat "$pidfile" 2>/dev/null || echo '?'))"
  exit 0
fi

# PostgreSQL 15, cluster "15 main"
if ! command -v pg_ctlcluster >/dev/null; then
  apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq postgresql </dev/null
fi
if ! pg_lsclusters -h 15 main | grep -q online; then
  pg_ctlcluster 15 main start
fi
pgport="${SQLSERVER_PG_PORT:-$(pg_lsclusters -h 15 main | awk '{print $3}')}"

if [ -z "${SQLSERVER_PG:-}" ]; then
  pguser="${SQLSERVER_PG_USER:-sqlstandin}"
  pgpass="${SQLSERVER_PG_PASSWORD:-sqlstandin}"
  (cd /tmp && runuser -u postgres -- psql -q -p "$pgport" -d postgres -v ON_ERROR_STOP=1 \
      -v role="$pguser" -v pw="$pgpass") <<'SQL'
SELECT format('CREATE ROLE %I LOGIN SUPERUSER', :'role') WHERE NOT EXISTS (SELECT 1 FROM pg_roles WHERE rolname = :'role') \gexec
SELECT format('ALTER ROLE %I PASSWORD %L', :'role', :'pw') \gexec
SQL
  SQLSERVER_PG="Host=${SQLSERVER_PG_HOST:-127.0.0.1};Port=$pgport;Username=$pguser;Password=$pgpass;Database=postgres"
fi

dotnet build "$here/Server/Server.csproj" -nologo -v q </dev/null >/tmp/sqlserver-standin-build.log 2>&1 \
  || { cat /tmp/sqlserver-standin-build.log; exit 1; }
dll="$here/Server/bin/Debug/SqlServer.dll"

args=(--port "$port" --pg "$SQLSERVER_PG")
if [ -f "$schema" ]; then
  args+=(--init "$schema" --database "$database")
else
  echo "SQL Server stand-in: $schema not found, database $database not created" >&2
fi

setsid nohup dotnet "$dll" "${args[@]}" </dev/null >"$logfile" 2>&1 &
echo $! >"$pidfile"

for _ in $(seq 1 600); do
  if answers "$port"; then
    echo "SQL Server stand-in: 127.0.0.1:$port (pid $(cat "$pidfile"), log $logfile)"
    exit 0
  fi
  if ! kill -0 "$(cat "$pidfile")" 2>/dev/null; then
    echo "SQL Server stand-in: it stopped; log:" >&2
    cat "$logfile" >&2
    exit 1
  fi
  sleep 0.5
done
echo "SQL Server stand-in: 127.0.0.1:$port did not answer in 300 s; log $logfile" >&2
exit 1
