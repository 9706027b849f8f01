#!/usr/bin/env bash
# Builds the solution and runs every test assembly with xunit's console runner under Mono, in Xvfb,
# one process per assembly; prints a closing "N passed, N failed" line and fails if any test failed.
set -uo pipefail
cd "$(dirname "$0")"
dotnet build TORTEZA.sln -nologo -v q -clp:ErrorsOnly || exit 1
export MONO_IOMAP=all
runner=$(ls ~/.nuget/packages/xunit.runner.console/*/tools/net48/xunit.console.exe | tail -1)
results=bin/TestResults
rm -rf "$results"; mkdir -p "$results"
status=0
for dll in bin/*.Tests.dll; do
  name=$(basename "$dll" .dll)
  timeout 1200 xvfb-run -a -s "-screen 0 1280x1024x24" mono "$runner" "$dll" -noshadow -parallel none -xml "$results/$name.xml" || status=1
done
python3 - "$results" $(ls bin/*.Tests.dll | xargs -n1 basename | sed 's/\.dll$//') <<'PY' || status=1
import sys, os, xml.etree.ElementTree as ET
folder, names = sys.argv[1], sys.argv[2:]
passed = failed = skipped = 0
for n in names:
    p = os.path.join(folder, n + ".xml")
    if not os.path.exists(p):
        print(n + ": no results (the runner stopped)"); failed += 1; continue
    for a in ET.parse(p).getroot().iter("assembly"):
        passed += int(a.get("passed", 0)); failed += int(a.get("failed", 0)) + int(a.get("errors", 0)); skipped += int(a.get("skipped", 0))
print(f"Tests: {passed} passed, {failed} failed, {skipped} skipped")
sys.exit(1 if failed else 0)
PY
exit $status
