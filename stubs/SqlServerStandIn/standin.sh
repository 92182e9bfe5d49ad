#!/bin/sh
# SQL Server stand-in: start and stop helper for .ci/run and local runs (needs root for the certificate trust).
#   standin.sh start [data folder]  builds the stand-in, starts it on 127.0.0.1:1433 and has the machine trust
#                                   the TLS certificate it makes in the data folder (update-ca-certificates)
#   standin.sh stop [data folder]   stops the stand-in that "start" started
# The data folder (default /tmp/sqlserver-standin) holds one SQLite file per database, logins and the certificate.
set -e
DATA=${2:-/tmp/sqlserver-standin}
HERE=$(cd "$(dirname "$0")" && pwd)
case "$1" in
start)
  mkdir -p "$DATA"
  # A stand-in this script started before on the same folder is restarted.
  if [ -f "$DATA/server.pid" ]; then kill "$(cat "$DATA/server.pid")" 2>/dev/null || true; sleep 1; fi
  dotnet build "$HERE/SqlServerStandIn.csproj" -c Release -nologo -v q >/dev/null
  dotnet "$HERE/bin/Release/net10.0/SqlServerStandIn.dll" 1433 "$DATA" >"$DATA/server.log" 2>&1 &
  echo $! >"$DATA/server.pid"
  for i in $(seq 1 30); do grep -q "stand-in on" "$DATA/server.log" && break; sleep 1; done
  grep -q "stand-in on" "$DATA/server.log" || { cat "$DATA/server.log"; exit 1; }
  cp "$DATA/standin.crt" /usr/local/share/ca-certificates/sqlserver-standin.crt
  update-ca-certificates >/dev/null
  ;;
stop)
  if [ -f "$DATA/server.pid" ]; then kill "$(cat "$DATA/server.pid")" || true; rm -f "$DATA/server.pid"; fi
  ;;
*) echo "usage: standin.sh start|stop [data folder]"; exit 2 ;;
esac
