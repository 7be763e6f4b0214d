#!/bin/sh
# start.sh - starts the instrument stand-in (instrument.py) on this machine only:
#   TCP 127.0.0.1:$TCP_PORTS (RTU frames and Modbus TCP), UDP 127.0.0.1:33333 discovery, and a
#   serial pty pair (socat) whose program end is $COM_PORT. Builds the pty ioctl shim that Mono
#   needs to open a pty (libptyshim.so). "start.sh stop" ends what it started (by saved pid).
# Settings (environment): RUN_DIR (default /tmp/miqen2-instrument), TCP_PORTS (default "5020 5502"),
#   COM_PORT (default /dev/ttyUSB90, listed by Mono's GetPortNames; else $RUN_DIR/ttyV0),
#   UDP_PORT (33333); further arguments go to instrument.py (e.g. --pass1 ABCD --pass2 WXYZ).
# At start the instrument writes its memory as an MMC/SD card image to $RUN_DIR/MX350.mmc.
# It also sets the program's Options value BrowseAddress to 127.0.0.1 in Mono's registry
# (~/.mono/registry), so that Ethernet browse and assign go to this machine, not the broadcast,
# and, where no link is saved yet, points the program's IP link at the stand-in.
HERE=$(cd "$(dirname "$0")" && pwd)
RUN_DIR=${RUN_DIR:-/tmp/miqen2-instrument}
TCP_PORTS=${TCP_PORTS:-"5020 5502"}
UDP_PORT=${UDP_PORT:-33333}
mkdir -p "$RUN_DIR"

stop() {
    for f in "$RUN_DIR"/instrument.pid "$RUN_DIR"/socat.pid; do
        [ -f "$f" ] && kill "$(cat "$f")" 2>/dev/null
        rm -f "$f"
    done
}
if [ "$1" = stop ]; then stop; exit 0; fi
stop

if [ -z "$COM_PORT" ]; then
    if [ -w /dev ] && [ ! -e /dev/ttyUSB90 ] || [ -L /dev/ttyUSB90 ]; then COM_PORT=/dev/ttyUSB90; else COM_PORT=$RUN_DIR/ttyV0; fi
fi

SHIM=$RUN_DIR/libptyshim.so
if [ ! -f "$SHIM" ] || [ "$HERE/ptyshim.c" -nt "$SHIM" ]; then
    gcc -shared -fPIC -O2 -o "$SHIM" "$HERE/ptyshim.c" -ldl || echo "gcc failed: no pty shim" >&2
fi

socat pty,raw,echo=0,link="$COM_PORT" pty,raw,echo=0,link="$RUN_DIR/ttyInstr" >/dev/null 2>"$RUN_DIR/socat.log" &
echo $! > "$RUN_DIR/socat.pid"
i=0; while [ ! -e "$RUN_DIR/ttyInstr" ] && [ $i -lt 50 ]; do sleep 0.1; i=$((i+1)); done

python3 "$HERE/instrument.py" --tcp $TCP_PORTS --udp-port "$UDP_PORT" --serial "$RUN_DIR/ttyInstr" --sd "$RUN_DIR/MX350.mmc" "$@" \
    >"$RUN_DIR/instrument.out" 2>"$RUN_DIR/instrument.log" &
echo $! > "$RUN_DIR/instrument.pid"
i=0; while ! grep -q ready "$RUN_DIR/instrument.out" 2>/dev/null && [ $i -lt 50 ]; do sleep 0.1; i=$((i+1)); done

python3 - "$HOME/.mono/registry/CurrentUser/software/miqen2" "$(echo $TCP_PORTS | cut -d' ' -f2)" <<'PY'
import os, sys, xml.etree.ElementTree as ET
key, port = sys.argv[1], sys.argv[2]
def put(sub, values, keep):
    path = os.path.join(key, sub, 'values.xml')
    if keep and os.path.exists(path):
        return                      # the user's own link settings stay
    os.makedirs(os.path.dirname(path), exist_ok=True)
    root = ET.parse(path).getroot() if os.path.exists(path) else ET.Element('values')
    for name, value in values:
        for v in root.findall("value[@name='%s']" % name):
            root.remove(v)
        ET.SubElement(root, 'value', name=name, type='string').text = value
    ET.ElementTree(root).write(path)
put('options', [('BrowseAddress', '127.0.0.1')], False)
# A first start finds the IP link pointed at this stand-in (Modbus TCP, address 33).
put('comm/ip', [('IP_Address', '127.0.0.1'), ('IP_Port', port), ('IP_Protocol', '2'), ('IP_Delay', '0')], True)
put('comm', [('SelectedComm', 'IP'), ('DeviceAddress', '33')], True)
PY
echo "instrument stand-in running (log $RUN_DIR/instrument.log)"
echo "  IP link:     127.0.0.1, port $(echo $TCP_PORTS | cut -d' ' -f1) (protocol 1, RTU frame) or $(echo $TCP_PORTS | cut -d' ' -f2) (protocol 2, Modbus TCP); address 33"
echo "  serial link: port $COM_PORT; run the program with LD_PRELOAD=$SHIM"
echo "  Ethernet browse/assign: 127.0.0.1:$UDP_PORT (registry Options\\BrowseAddress = 127.0.0.1)"
echo "  SD card image: $RUN_DIR/MX350.mmc (File > Open > MMC/SD file)"
