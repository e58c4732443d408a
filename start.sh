#!/usr/bin/env bash
# Starts the clipboard searcher on this machine with its stand-ins: the SQL Server stand-in on
# 127.0.0.1:1433 (data folder ./data, database DD_ECM made from the schema on first use, login sa
# with the password in SA_PASSWORD), and Xvfb when there is no display. The user32 stand-in
# libuser32.so is built beside the program.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build Back_end.slnx -v q -nologo >/dev/null
standin="mono stubs/sqlserver/bin/Debug/SqlServerStandIn.exe"
data="${LANBELIO_DATA:-data}"
[ -f "$data/DD_ECM.db" ] || $standin --data "$data" --database DD_ECM --input LanbeLio/database/schema.sql
if ! (exec 3<>/dev/tcp/127.0.0.1/1433) 2>/dev/null; then
  $standin --data "$data" --login sa --password "${SA_PASSWORD:-Sa-Passw0rd}" > "$data/server.log" 2>&1 &
  sleep 1
fi
if [ -z "${DISPLAY:-}" ]; then
  export DISPLAY=:77
  Xvfb :77 -screen 0 1280x1024x24 >/dev/null 2>&1 &
  sleep 1
fi
exec mono LanbeLio/src/bin/Debug/LanbeLio.exe
