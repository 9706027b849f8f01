#!/usr/bin/env bash
# Builds the solution and runs every test assembly with xunit's console runner under Mono, in Xvfb.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build TORTEZA.sln -nologo -v q -clp:ErrorsOnly
export MONO_IOMAP=all
runner=$(ls ~/.nuget/packages/xunit.runner.console/*/tools/net48/xunit.console.exe | tail -1)
tests=$(ls bin/*.Tests.dll 2>/dev/null || true)
[ -n "$tests" ] || { echo "no test assemblies"; exit 1; }
xvfb-run -a mono "$runner" $tests -noshadow -parallel none
