#!/usr/bin/env bash
# Builds the program and its tests, starts the test FTP host, runs every test under Mono and Xvfb,
# and ends with the line "P passed, F failed".
set -uo pipefail
cd "$(dirname "$0")/.."
dotnet build tests/RENNOFEN.Tests.vbproj -nologo -v q || exit 1

work=$(mktemp -d)
export HOME="$work/home" MONO_IOMAP=all ALSA_CONFIG_PATH="$work/alsa.conf"
mkdir -p "$HOME"
echo 'pcm.!default { type null }' > "$ALSA_CONFIG_PATH"

# The test FTP host: the CALRODOR folder the settings default to, with IN, OUT, DEVICES, COPY.
export FTP_ROOT="$work/ftp" FTP_PORT=${FTP_PORT:-2121} FTP_USER=dacexp FTP_PASS=testpass
pasv=${FTP_PASV:-60000-60100}
host="$FTP_ROOT/QDLS/CALRODORExp"
mkdir -p "$host/IN" "$host/OUT" "$host/DEVICES" "$host/COPY"
ln -s DEVICES "$host/Devices"
/usr/bin/python3 -m pyftpdlib -i 127.0.0.1 -p $FTP_PORT -w -d "$FTP_ROOT" -u $FTP_USER -P $FTP_PASS -r $pasv > "$work/ftp.log" 2>&1 &
ftp=$!
trap 'kill $ftp 2>/dev/null' EXIT
sleep 1

# Serial ports: tests link a pseudo-terminal as ./COMn; fake-com's shim lets Mono open it.
shim="$work/libptyshim.so"
gcc -shared -fPIC -o "$shim" ../shared/serial/ptyshim.c -ldl || exit 1

runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe 2>/dev/null || ls /root/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
timeout 3000 xvfb-run -a -s "-screen 0 1280x1024x24" env LD_PRELOAD="$shim" mono "$runner" tests/bin/Debug/net48/RENNOFEN.Tests.dll -noshadow "$@" 2>&1 | tee "$work/xunit.log"
summary=$(grep -o 'Total: [0-9]*, Errors: [0-9]*, Failed: [0-9]*, Skipped: [0-9]*' "$work/xunit.log" | tail -1)
total=$(echo "$summary" | sed -E 's/Total: ([0-9]+).*/\1/')
errors=$(echo "$summary" | sed -E 's/.*Errors: ([0-9]+).*/\1/')
failed=$(echo "$summary" | sed -E 's/.*Failed: ([0-9]+).*/\1/')
skipped=$(echo "$summary" | sed -E 's/.*Skipped: ([0-9]+).*/\1/')
if [ -z "$summary" ]; then echo "0 passed, 1 failed"; exit 1; fi
echo "$((total - failed - skipped)) passed, $((failed + errors)) failed"
[ "$failed" = 0 ] && [ "$errors" = 0 ]
