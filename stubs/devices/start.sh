#!/bin/bash
# Starts the device stand-in (devices.py) for Peltabex (002) on 127.0.0.1, one TCP port per device
# kind, and optionally serial links: socat makes a pseudo-terminal COM<n> in the program's working
# folder that is joined to one of those ports. Builds libptymodem.so (ptymodem.c), the preload
# Mono's SerialPort needs to open a pseudo-terminal: start Peltabex with
#   LD_PRELOAD=<this folder>/libptymodem.so
# Usage: start.sh [--serial-dir DIR] [--serial COMn=kind ...] [devices.py options]
#   e.g. start.sh --serial-dir 002_Peltabex/src/bin/Debug/net48 --serial COM3=soladin \
#                 --soladin 5101 --p1 5109 --lcd 5111 --lcd-screen /tmp/lcd.txt
# Ctrl-C stops everything it started.
set -e
here="$(cd "$(dirname "$0")" && pwd)"
gcc -shared -fPIC -o "$here/libptymodem.so" "$here/ptymodem.c" -ldl

serial_dir="$PWD"
links=()
args=()
while [ $# -gt 0 ]; do
    case "$1" in
        --serial-dir) serial_dir="$2"; shift 2 ;;
        --serial) links+=("$2"); shift 2 ;;
        *) args+=("$1"); shift ;;
    esac
done

pids=()
trap 'kill "${pids[@]}" 2>/dev/null; wait' EXIT INT TERM
python3 "$here/devices.py" "${args[@]}" &
pids+=($!)
sleep 1
for link in "${links[@]}"; do
    name="${link%%=*}"
    kind="${link#*=}"
    port=""
    for ((i = 0; i < ${#args[@]}; i++)); do
        [ "${args[$i]}" = "--$kind" ] && port="${args[$((i + 1))]}"
    done
    [ -n "$port" ] || { echo "no --$kind port for $name" >&2; exit 1; }
    socat "pty,link=$serial_dir/$name,raw,echo=0" "tcp:127.0.0.1:$port" &
    pids+=($!)
    echo "$name -> $kind (127.0.0.1:$port)"
done
echo "LD_PRELOAD=$here/libptymodem.so"
wait
