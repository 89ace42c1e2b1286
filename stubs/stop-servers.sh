#!/usr/bin/env bash
# Stops the stand-in servers that stubs/start-servers.sh started.
root=$(cd "$(dirname "$0")/.." && pwd)
data=${RENVETEC_DATA:-$root/.data}
for f in "$data"/sqlserver.pid "$data"/webservice.pid; do [ -f "$f" ] && kill "$(cat "$f")" 2>/dev/null; rm -f "$f"; done
true
