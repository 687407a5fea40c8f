#!/usr/bin/env bash
# Starts SolvoTor as a user runs it: builds it, brings up the coin-acceptor stand-in of stubs/ on
# COM3 in the program's folder (socat pty pair + stubs/Device), runs the program under Mono
# (MONO_IOMAP=all, the ptyioctl LD_PRELOAD library; under Xvfb when there is no DISPLAY) and takes
# the stand-in down when the program ends.
#   ./start.sh [profile] [stand-in options]   profile: arm (ARM AL66FG with display, default),
#                                             fs (FreeScale AL66), lp, it, 55 (AL55, pulse mode)
# Coins are inserted with:  echo "coin 3" > src/bin/Debug/net48/COM3.in
set -euo pipefail
root="$(cd "$(dirname "$0")" && pwd)"
dotnet build "$root/src/SolvoTor.vbproj" -nologo -v q >/dev/null
out="$root/src/bin/Debug/net48"
"$root/stubs/device.sh" start "$out" COM3 "${1:-arm}" "${@:2}"
trap '"$root/stubs/device.sh" stop "$out" COM3' EXIT
cd "$out"
run=()
[[ -n "${DISPLAY:-}" ]] || run=(xvfb-run -a -s "-screen 0 1280x1024x24")
LD_PRELOAD="$root/stubs/bin/ptyioctl.so" MONO_IOMAP=all "${run[@]}" mono SolvoTor.exe
