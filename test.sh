#!/usr/bin/env bash
# Builds both parts and their tests, runs every test under Mono (windows under Xvfb) and prints
# the closing line 'N passed, N failed'. The result comes from the runners' XML files: under Mono a
# WinForms finalizer can abort the runner at exit after the results are written.
set -u
cd "$(dirname "$0")"
export MONO_IOMAP=all
out=$(mktemp -d)
for p in 001_NortaVio/tests/NortaVio.Tests/NortaVio.Tests.csproj 002_MiQen2/tests/MiQen2.Tests/MiQen2.Tests.vbproj; do
  dotnet build -nologo -v q "$p" || { echo "build failed: $p"; echo "0 passed, 1 failed"; exit 1; }
done
# The print test prints to CUPS's default queue (cups-pdf): cupsd started where none runs.
bash stubs/printer/start.sh >/dev/null 2>&1
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
for dll in 001_NortaVio/tests/NortaVio.Tests/bin/Debug/net48/NortaVio.Tests.dll 002_MiQen2/tests/MiQen2.Tests/bin/Debug/net48/MiQen2.Tests.dll; do
  name=$(basename "$dll" .dll)
  mkdir -p "$out/home-$name"
  # The pty ioctl shim built beside the MiQen2 tests lets Mono open the serial test's pty (as run.sh does for the program).
  (cd "$(dirname "$dll")" && HOME="$out/home-$name" LD_PRELOAD="$([ -f libptyshim.so ] && echo "$PWD/libptyshim.so")" xvfb-run -a -s "-screen 0 1280x1024x24" mono "$runner" "$(basename "$dll")" -noshadow -noappdomain -parallel none -xml "$out/$name.xml")
  [ -s "$out/$name.xml" ] || { echo "$name: no results (runner died)"; touch "$out/$name.died"; }
done
python3 - "$out" <<'PY'
import sys, glob, xml.etree.ElementTree as ET
p = f = 0
for x in glob.glob(sys.argv[1] + "/*.xml"):
    for a in ET.parse(x).getroot().iter("assembly"):
        p += int(a.get("passed", 0)); f += int(a.get("failed", 0)) + int(a.get("errors", 0))
f += len(glob.glob(sys.argv[1] + "/*.died"))
print(f"{p} passed, {f} failed")
sys.exit(1 if f or not p else 0)
PY

