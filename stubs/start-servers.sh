#!/usr/bin/env bash
# Starts the two stand-in servers on 127.0.0.1: SQL Server (TDS, port 14330) and the IXRORIO web service (port 8916).
# Data: $RENVETEC_DATA (default .data at the repo root); a missing catalog file is made from stubs/sql.
# Other ports: RENVETEC_SQL_PORT, RENVETEC_WS_PORT.
# Usage: stubs/start-servers.sh [--fresh]   (--fresh starts from the sample data again). Stop: stubs/stop-servers.sh
set -eu
root=$(cd "$(dirname "$0")/.." && pwd)
export RENVETEC_DATA=${RENVETEC_DATA:-$root/.data}
export MONO_IOMAP=all
mkdir -p "$RENVETEC_DATA"
sqlport=${RENVETEC_SQL_PORT:-14330} wsport=${RENVETEC_WS_PORT:-8916}
[ "${1:-}" = "--fresh" ] && rm -f "$RENVETEC_DATA"/*.sdf
wait_port() { for _ in $(seq 1 120); do (exec 3<>/dev/tcp/127.0.0.1/$1) 2>/dev/null && return; sleep 0.5; done; }
# The web service first: it makes missing catalog files before it listens, so the SQL Server finds them made.
(cd "$root/stubs/WebService/bin/Debug" && exec mono IXRORIOWebService.exe $wsport) > "$RENVETEC_DATA/webservice.log" 2>&1 &
echo $! > "$RENVETEC_DATA/webservice.pid"
wait_port $wsport
(cd "$root/stubs/SqlServer/bin/Debug" && exec mono RenveTecSqlServer.exe $sqlport) > "$RENVETEC_DATA/sqlserver.log" 2>&1 &
echo $! > "$RENVETEC_DATA/sqlserver.pid"
wait_port $sqlport
echo "stand-in servers up (data in $RENVETEC_DATA)"
