#!/usr/bin/env bash
# Builds everything, starts the stand-ins that the tests use (stubs/), and runs every test project
# (net48 under Mono, inside xvfb-run for the WinForms ones). Output of the runs goes to test-output.log.
set -u
cd "$(dirname "$0")"
rm -f test-output.log
export MONO_IOMAP=all
export VALTATIA_SQL_PORT=${VALTATIA_SQL_PORT:-14333}
export VALTATIA_API_PORT=${VALTATIA_API_PORT:-5080}
dotnet build Valtatia.sln -nologo -v q || exit 1
pids=()
trap 'kill "${pids[@]}" 2>/dev/null; wait 2>/dev/null' EXIT
if [ -f stubs/SqlServerStandIn/bin/Debug/net10.0/SqlServerStandIn.dll ]; then
  data=$(mktemp -d)
  dotnet stubs/SqlServerStandIn/bin/Debug/net10.0/SqlServerStandIn.dll "$VALTATIA_SQL_PORT" "$data" > sql-standin.log 2>&1 & pids+=($!)
fi
if [ -f stubs/ApiStandIn/bin/Debug/net10.0/ApiStandIn.dll ]; then
  dotnet stubs/ApiStandIn/bin/Debug/net10.0/ApiStandIn.dll "$VALTATIA_API_PORT" > api-standin.log 2>&1 & pids+=($!)
fi
sleep 3
xvfb-run -a dotnet test Valtatia.sln --no-build -nologo 2>&1 | tee test-output.log
exit "${PIPESTATUS[0]}"
