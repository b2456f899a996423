#!/bin/bash
# Builds, starts the site as start.sh does, runs the tests under Mono, then stops the site.
cd "$(dirname "$0")"
export PORT=${PORT:-8080}
dotnet build tests -nologo -v q || exit 1
setsid ./start.sh & site=$!
trap "kill -- -$site" EXIT
for i in $(seq 120); do
    curl -sf -o /dev/null "http://127.0.0.1:$PORT/Contact" && break
    sleep 1
done
mono ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe tests/bin/ASPVBGrid.Tests.dll
