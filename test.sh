#!/usr/bin/env bash
# Builds every part, installs the scale and printer stand-ins for the XML test tool, runs every
# test assembly (xunit console under Mono, on a virtual display) and ends with "N passed, N failed".
set -uo pipefail
cd "$(dirname "$0")"
dotnet build POSTools.sln -nologo -v q || exit 1
stubs/register.sh 003_POSDynamicXMLTest/src/bin/Debug/net48 || exit 1
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
results=$(mktemp -d)
status=0
for tests in */tests/bin/Debug/net48/*.Tests.dll; do
  MONO_IOMAP=all xvfb-run -a mono "$runner" "$tests" -parallel none -noshadow -xml "$results/$(basename "$tests").xml" || status=1
done
python3 - "$results" <<'PY' || status=1
import glob, sys, xml.etree.ElementTree as ET
passed = failed = 0
for f in glob.glob(sys.argv[1] + "/*.xml"):
    for a in ET.parse(f).getroot().iter("assembly"):
        passed += int(a.get("passed")); failed += int(a.get("failed")) + int(a.get("errors"))
print(f"{passed} passed, {failed} failed")
sys.exit(1 if failed or not passed else 0)
PY
exit $status
