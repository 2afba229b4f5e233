#!/usr/bin/env bash
# Builds every part (RalroMex.sln) and runs all tests under Mono; ends with "N passed, N failed".
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
dotnet build RalroMex.sln -c Release -nologo -v q
runner="$(ls -d "${NUGET_PACKAGES:-$HOME/.nuget/packages}"/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)"
mapfile -t dlls < <(ls tests/*/bin/Release/net48/*.Tests.dll 2>/dev/null || true)
if [ ${#dlls[@]} -eq 0 ]; then echo "0 passed, 0 failed"; exit 0; fi
out="$(mktemp -d)"
run=(timeout 600 mono "$runner")
if [ -z "${DISPLAY:-}" ]; then run=(timeout 600 xvfb-run -a -s "-screen 0 1280x1024x24" mono "$runner"); fi
status=0
for dll in "${dlls[@]}"; do
  # RalroMex's tests drive one program whose background threads and windows are process-wide: a process per class.
  classes=(""); [[ $dll == */RalroMex.Tests.dll ]] && mapfile -t classes < <(grep -l "<Fact>" tests/RalroMex.Tests/*.vb | xargs grep -ho "^Public Class \w*" | sed 's/Public Class /-class RalroMex.Tests./')
  for c in "${classes[@]}"; do
    ( cd "$(dirname "$dll")" && "${run[@]}" "$(basename "$dll")" $c -noappdomain -parallel none -xml "$out/$(basename "$dll")${c##*.}.xml" ) || status=1
  done
done
python3 - "$out" <<'PY'
import glob, sys, xml.etree.ElementTree as ET
p = f = 0
for x in glob.glob(sys.argv[1] + "/*.xml"):
    for a in ET.parse(x).getroot().iter("assembly"):
        p += int(a.get("passed", 0)); f += int(a.get("failed", 0)) + int(a.get("errors", 0))
print(f"{p} passed, {f} failed")
sys.exit(1 if f else 0)
PY
exit $status
