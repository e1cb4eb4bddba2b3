#!/bin/bash
# Builds the program, its stand-ins and the tests, readies the stand-ins (stubs/env.sh) in a fresh
# run folder and runs the tests under Mono in xvfb-run. Ends with the line "N passed, N failed".
set -e
cd "$(dirname "$0")/.."
dotnet build -v q -nologo tests/L32Lookups.Tests.vbproj
dotnet build -v q -nologo stubs/Server/Server.vbproj
export L32_RUN=$(mktemp -d) STANDIN_PORT=${STANDIN_PORT:-8643}
cp -r stubs/Server/data "$L32_RUN/data"
export STANDIN_DATA=$L32_RUN/data
. stubs/env.sh
trap 'kill $(jobs -p) 2>/dev/null; rm -rf "$L32_RUN"' EXIT
cd tests/bin/Debug/net48
set +e
timeout 900 xvfb-run -a -s "-screen 0 1280x900x24" mono xunit.console.exe L32Lookups.Tests.dll -noappdomain -xml "$L32_RUN/results.xml" 2> "$L32_RUN/stderr.txt"
# Mono may throw in finalizers while the runner exits, so the results file, not the exit code, decides.
python3 - "$L32_RUN/results.xml" <<'PY' || { cat "$L32_RUN/stderr.txt"; exit 1; }
import sys, xml.etree.ElementTree as ET
try:
    a = ET.parse(sys.argv[1]).getroot().find("assembly")
    passed, failed = int(a.get("passed")), int(a.get("failed")) + int(a.get("errors", 0))
except Exception:
    passed, failed = 0, 1
print(f"{passed} passed, {failed} failed")
sys.exit(1 if failed or not passed else 0)
PY
