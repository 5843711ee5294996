#!/usr/bin/env bash
# Builds every part and runs all tests under Mono, with the registry, HOME and the event log in a
# fresh folder; under Xvfb when there is no display. Prints "N passed, N failed" last.
set -u
cd "$(dirname "$0")/.."
dotnet build ReportServer.sln -v q -nologo || exit 1
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
work=$(mktemp -d)
mkdir -p "$work/home"
export MONO_REGISTRY_PATH="$work/registry" MONO_EVENTLOG_TYPE="local:$work/events" HOME="$work/home" MONO_IOMAP=all
run=(mono "$runner" tests/bin/Debug/net48/Tests.dll -noshadow -xml "$work/results.xml")
if [ -z "${DISPLAY:-}" ]; then run=(xvfb-run -a "${run[@]}"); fi
"${run[@]}"
code=$?
python3 - "$work/results.xml" <<'PY'
import sys, xml.etree.ElementTree as ET
try:
    a = ET.parse(sys.argv[1]).getroot().find('assembly')
    print(f"{int(a.get('passed'))} passed, {int(a.get('failed')) + int(a.get('errors', 0))} failed")
except Exception:
    print("0 passed, 1 failed")
PY
rm -rf "$work"
exit $code
