#!/bin/bash
# Starts the program under Mono with the stand-ins it needs (stubs/): the SQL Server stand-in, the
# Yaskawa controllers and Moxa I/O stand-in, the update file server, a throwaway Google credential
# and the label-printer folder. Data stays in run/ between starts (delete run/ for a fresh machine).
# Everything runs in a network namespace of its own with only the loopback device (needs root), so
# the program's computer name resolves through /etc/hosts to 127.0.0.1 and nothing leaves this
# machine. Without a DISPLAY it runs under xvfb-run.
set -uo pipefail
root=$(cd "$(dirname "$0")" && pwd)
cd "$root"
if [ -z "${EVVIVIK_IN_NETNS:-}" ]; then
  [ -n "${EVVIVIK_NO_BUILD:-}" ] || dotnet build EvviVik.sln -nologo -v q || exit 1
  grep -qw "$(hostname)" /etc/hosts || echo "127.0.0.1 $(hostname)" >> /etc/hosts
  exec env EVVIVIK_IN_NETNS=1 unshare -n "$0" "$@"
fi
ip link set lo up
out=$root/EvviVik/src/bin/Debug/net48
run=${EVVIVIK_RUN:-$root/run}
mkdir -p "$run/printer"
pids=()
trap 'kill "${pids[@]}" 2>/dev/null' EXIT
db=$root/EvviVik/src/Database
dotnet stubs/SqlServer/bin/Debug/net10.0/SqlServer.dll --db "$run/EvviVik.sqlite" --init "$db/Schema.sql" --init "$db/Seed.sql" > "$run/sqlserver.log" 2>&1 & pids+=($!)
# Controllers on 127.0.0.1/.2, Moxa on .3; the saw's down/up switches follow SAW_EXTEND (output 1).
# The eyes and switches that the material and the operator work are set through run/inputs (README).
rm -f "$run/inputs"; mkfifo "$run/inputs"; exec 3<> "$run/inputs"
dotnet stubs/YaskawaController/bin/Debug/net10.0/YaskawaController.dll --quiet --moxa 127.0.0.3 \
  --io 127.0.0.1:8=!0 --io 127.0.0.1:9=0@300 --io 127.0.0.1:10=0@300 --io 127.0.0.1:11=0@300 \
  127.0.0.1 127.0.0.2 <&3 > "$run/controller.log" 2>&1 & pids+=($!)
stubs/AutoUpdate/update-server.sh 8087 2.1.0.0 "$run/updates" > "$run/updates.log" 2>&1 & pids+=($!)
[ -f "$out/SmartFilter-faed233fe29b.json" ] || stubs/Google.Apis.Sheets.v4/make-credential.sh "$out" "$out/Sheets"
until grep -q "ready" "$run/sqlserver.log" 2>/dev/null; do sleep 0.2; done
export MONO_IOMAP=all EVVIVIK_PRINTER_DIR=$run/printer FONTCONFIG_FILE=$root/fonts.conf
cd "$out"
if [ -n "${DISPLAY:-}" ]; then mono ./EvviVik.exe; else xvfb-run -a mono ./EvviVik.exe; fi
rc=$?
# Automatic Update starts AutoUpdate.exe and ends the program; the update server stays up until it is done.
while pgrep -f "$out.AutoUpdate.exe" > /dev/null; do sleep 0.5; done
exit $rc
