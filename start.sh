#!/usr/bin/env bash
# Starts the program: PostgreSQL and the SQL Server stand-in, the update-server stand-in, then
# Contabilidad.exe under Mono (under Xvfb when there is no display). Log in with the seed
# administrator of a new install (user ADMIN, password 1234, company 1).
set -euo pipefail
cd "$(dirname "$0")"
dotnet build 001_Contabilidad/src/Contabilidad.vbproj -nologo -v q
bash stubs/SqlServer/start.sh
export "$(bash stubs/Actualizaciones/start.sh | grep '^http_proxy=')"
export MONO_IOMAP=all LANG=es_PY.UTF-8
exe=001_Contabilidad/src/bin/Debug/Contabilidad.exe
if [ -z "${DISPLAY:-}" ]; then exec xvfb-run -a mono "$exe"; else exec mono "$exe"; fi
