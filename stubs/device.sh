#!/usr/bin/env bash
# Starts and stops the stand-in for the real ccTalk coin acceptor (test aid, not part of the
# program): a socat pseudo-terminal pair whose one end is the link <folder>/COMn that the program
# opens, and the stand-in (stubs/Device) on the other end.
#
#   stubs/device.sh build                                 build the stand-in and ptyioctl.so
#   stubs/device.sh start <folder> [COMn] [profile] [stand-in options...]
#   stubs/device.sh stop  <folder> [COMn]
#
# profile: fs (FreeScale AL66), arm (ARM AL66FG with display, default), lp (AL66LP), it (AL66 Italy),
# 55 (ARM AL55 in pulse mode; the program switches it to ccTalk and back).
# Stand-in options: -v (log every request/reply), -a N, -s SERIAL, --no-sorter, --fixed-password,
# --pulse (DIP switch in pulse mode), --software TEXT (F1 revision, e.g. 'u1.8 A4.1.3'), --state FILE.
# start leaves in <folder>:
#   COMn          the program's end of the link
#   COMn.dev      the stand-in's end
#   COMn.in       a text file the stand-in follows: append coin lines, e.g.  echo "coin 3" >> <folder>/COMn.in
#   COMn.log      the stand-in's and socat's messages
#   COMn.pids     "socat_pid stand-in_pid", used by stop
# and prints the environment the program needs:  LD_PRELOAD=<stubs>/bin/ptyioctl.so MONO_IOMAP=all
set -euo pipefail

STUBS="$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)"
LIB="$STUBS/bin/ptyioctl.so"
EXE="$STUBS/bin/device/DeviceStub.exe"

build() {
    mkdir -p "$STUBS/bin"
    gcc -shared -fPIC -O2 -o "$LIB" "$STUBS/ptyioctl.c" -ldl
    dotnet build "$STUBS/Device/DeviceStub.vbproj" -c Release -o "$STUBS/bin/device" -nologo -v q >&2
}

stop() {
    local dir="$1" port="${2:-COM3}"
    local pids="$dir/$port.pids"
    if [[ -f "$pids" ]]; then
        for pid in $(cat "$pids"); do
            kill "$pid" 2>/dev/null || true
        done
        sleep 0.3
        for pid in $(cat "$pids"); do
            kill -0 "$pid" 2>/dev/null && kill -9 "$pid" 2>/dev/null || true
        done
        rm -f "$pids"
    fi
    rm -f "$dir/$port.in" "$dir/$port" "$dir/$port.dev"
}

start() {
    local dir port profile
    dir="$(cd "$1" && pwd)"; port="${2:-COM3}"; profile="${3:-arm}"
    shift $(( $# < 3 ? $# : 3 ))
    [[ -f "$LIB" && -f "$EXE" ]] || build
    stop "$dir" "$port"

    local link="$dir/$port" dev="$dir/$port.dev" coins="$dir/$port.in" log="$dir/$port.log"
    : > "$log"
    setsid sh -c 'echo $$ > "$0.socat"; exec socat pty,raw,echo=0,link="$1" pty,raw,echo=0,link="$2"' \
        "$dir/$port.pids" "$link" "$dev" >>"$log" 2>&1 < /dev/null &
    for _ in $(seq 50); do [[ -e "$link" && -e "$dev" ]] && break; sleep 0.1; done
    [[ -e "$link" && -e "$dev" ]] || { echo "device.sh: socat did not make $link" >&2; exit 1; }

    : > "$coins"
    setsid sh -c 'echo $$ > "$0.stub"; exec mono "$@"' \
        "$dir/$port.pids" "$EXE" "$dev" --input "$coins" -p "$profile" "$@" >>"$log" 2>&1 < /dev/null &
    for _ in $(seq 100); do grep -q "stand-in ready" "$log" 2>/dev/null && break; sleep 0.1; done
    echo "$(cat "$dir/$port.pids.socat") $(cat "$dir/$port.pids.stub")" > "$dir/$port.pids"
    rm -f "$dir/$port.pids.socat" "$dir/$port.pids.stub"
    grep -q "stand-in ready" "$log" || { echo "device.sh: the stand-in did not start, see $log" >&2; stop "$dir" "$port"; exit 1; }

    echo "$port ready: link $link, profile $profile"
    echo "coins:  echo \"coin 3\" >> $coins"
    echo "log:    $log"
    echo "pids:   $(cat "$dir/$port.pids") (stop: $0 stop $dir $port)"
    echo "env:    LD_PRELOAD=$LIB MONO_IOMAP=all"
}

case "${1:-}" in
    build) build ;;
    start) shift; [[ $# -ge 1 ]] || { echo "usage: $0 start <folder> [COMn] [profile] [options]" >&2; exit 2; }; start "$@" ;;
    stop)  shift; [[ $# -ge 1 ]] || { echo "usage: $0 stop <folder> [COMn]" >&2; exit 2; }; stop "$(cd "$1" && pwd)" "${2:-COM3}" ;;
    *) sed -n '2,19p' "$0" >&2; exit 2 ;;
esac
