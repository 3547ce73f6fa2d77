#!/usr/bin/env bash
# Update-server stand-in (see README, "Stand-ins"): builds the stand-in and starts it in the
# background on 127.0.0.1, serving sistema/ beside this script as /sistema/; prints the http_proxy
# value under which the program's "Verificar Actualizaciones" reaches it. Runs as root with no
# standard input (CI).
#   start.sh [port] [folder]     port: $ACTUALIZACIONES_PORT or 8089; folder: sistema/
# Pid and log: /tmp/actualizaciones-standin.pid, /tmp/actualizaciones-standin.log
set -euo pipefail

here="$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)"
port="${1:-${ACTUALIZACIONES_PORT:-8089}}"
folder="${2:-$here/sistema}"
pidfile=/tmp/actualizaciones-standin.pid
logfile=/tmp/actualizaciones-standin.log

answers() { (exec 3<>"/dev/tcp/127.0.0.1/$1") 2>/dev/null; }

if answers "$port"; then
  echo "Update stand-in: 127.0.0.1:$port already answers (pid $(cat "$pidfile" 2>/dev/null || echo '?'))"
  echo "http_proxy=http://127.0.0.1:$port"
  exit 0
fi

dotnet build "$here/Actualizaciones.csproj" -nologo -v q </dev/null >/tmp/actualizaciones-standin-build.log 2>&1 \
  || { cat /tmp/actualizaciones-standin-build.log; exit 1; }

setsid nohup dotnet "$here/bin/Debug/Actualizaciones.dll" "$port" "$folder" </dev/null >"$logfile" 2>&1 &
echo $! >"$pidfile"

for _ in $(seq 1 120); do
  if answers "$port"; then
    echo "Update stand-in: 127.0.0.1:$port (pid $(cat "$pidfile"), log $logfile)"
    echo "http_proxy=http://127.0.0.1:$port"
    exit 0
  fi
  if ! kill -0 "$(cat "$pidfile")" 2>/dev/null; then
    echo "Update stand-in: it stopped; log:" >&2
    cat "$logfile" >&2
    exit 1
  fi
  sleep 0.5
done
echo "Update stand-in: 127.0.0.1:$port did not answer in 60 s; log $logfile" >&2
exit 1
