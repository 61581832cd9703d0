#!/usr/bin/env bash
# Builds every part and runs all tests: xunit's console runner under Mono inside Xvfb, each test
# assembly in a process with a HOME and a machine registry of its own. Ends with a line
# "N passed, N failed" and exits non-zero when the build or a test fails.
set -u
cd "$(dirname "$0")"
dotnet build BCSYNCF735.sln -nologo -v q || exit 1
packages=$(dotnet nuget locals global-packages --list | sed 's/^[^:]*: *//')
runner="$packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
results=$(mktemp -d)
status=0
for assembly in */tests/bin/Debug/net48/*.Tests.dll; do
    name=$(basename "$assembly" .dll)
    home=$(mktemp -d)
    HOME=$home MONO_REGISTRY_PATH=$home/machine-registry MONO_IOMAP=all timeout 300 xvfb-run -a mono "$runner" "$assembly" \
        -parallel none -noappdomain -xml "$results/$name.xml" || status=1
done
python3 - "$results" <<'PY' || status=1
import glob, sys, xml.etree.ElementTree as ET
passed = failed = 0
for name in glob.glob(sys.argv[1] + '/*.xml'):
    for assembly in ET.parse(name).getroot().iter('assembly'):
        passed += int(assembly.get('passed'))
        failed += int(assembly.get('failed')) + int(assembly.get('errors', '0'))
print(f'{passed} passed, {failed} failed')
sys.exit(1 if failed else 0)
PY
exit $status
