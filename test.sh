#!/usr/bin/env bash
# Builds every part and runs the tests under Mono, with the stand-in servers started on fresh sample data.
set -eu
root=$(cd "$(dirname "$0")" && pwd)
cd "$root"
export MONO_IOMAP=all LANG=en_AU.UTF-8
dotnet build RenveTec.slnx -v q -nologo
export RENVETEC_DATA=${RENVETEC_DATA:-$root/.data/test}
stubs/stop-servers.sh
stubs/start-servers.sh --fresh
trap stubs/stop-servers.sh EXIT
xvfb-run -a dotnet test tests/RenveTec.Tests/RenveTec.Tests.vbproj --no-build -v q -nologo "$@"
