#!/usr/bin/env bash
# Builds MiQen2, starts the stand-ins from stubs/ on 127.0.0.1, then the program under Mono.
set -u
cd "$(dirname "$0")"
export MONO_IOMAP=all
dotnet build -nologo -v q 002_MiQen2/src/MiQen2.vbproj || exit 1
pids=()
python3 stubs/sqlserver/tds_server.py --port 1433 --db "${TMPDIR:-/tmp}/NortaVio.sqlite3" & pids+=($!)
python3 -m http.server 8080 --bind 127.0.0.1 --directory stubs/upgrades >/dev/null 2>&1 & pids+=($!)
bash stubs/ftp/start.sh 2121 >/dev/null 2>&1 & pids+=($!)
# The printer: CUPS with the cups-pdf queue (pages as PDFs in ~/PDF), started where none runs.
bash stubs/printer/start.sh >/dev/null 2>&1
exe=002_MiQen2/src/bin/Debug/net48
[ -f $exe/MyDevices.xml ] || sed "s|<Path>.*</Path>|<Path>$PWD/$exe/Data/00012345</Path>|" stubs/ftp/MyDevices.xml > $exe/MyDevices.xml
bash stubs/instrument/start.sh >/dev/null
trap 'kill "${pids[@]}" 2>/dev/null; bash "$top/stubs/instrument/start.sh" stop' EXIT
top=$PWD
export LD_PRELOAD=/tmp/miqen2-instrument/libptyshim.so
export PATH="$PWD/stubs/bin:$PATH"
# Find USB lists the instrument stand-in's serial port as the measuring device.
export MIQEN2_SERIAL_PORTS=/dev/ttyUSB90
cd 002_MiQen2/src/bin/Debug/net48
if [ -n "${DISPLAY:-}" ]; then mono MiQen2.exe "$@"; else xvfb-run -a -s "-screen 0 1280x1024x24" mono MiQen2.exe "$@"; fi
