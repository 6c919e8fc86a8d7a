#!/usr/bin/env bash
# Builds the SQL Server stand-in if needed, starts it in the background and waits until it listens.
# Usage: stubs/sqlserver/start.sh [--port N] [--data DIR] [--user NAME] [--password PW] [--pipe PATH] [--verbose]
#   (the arguments go to the program; see Program.vb for the settings and their defaults)
# Environment: SQLSTANDIN_PIDFILE (default /tmp/sqlstandin.pid) gets the process id,
#              SQLSTANDIN_LOG (default /tmp/sqlstandin.log) gets its output.
set -euo pipefail
here="$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)"
pidfile="${SQLSTANDIN_PIDFILE:-/tmp/sqlstandin.pid}"
log="${SQLSTANDIN_LOG:-/tmp/sqlstandin.log}"
dll="$here/bin/SqlServerStandIn.dll"

if [ -f "$pidfile" ] && kill -0 "$(cat "$pidfile")" 2>/dev/null; then
    echo "start.sh: already running (pid $(cat "$pidfile"))" >&2
    exit 1
fi
if [ ! -f "$dll" ] || [ -n "$(find "$here" -maxdepth 1 \( -name '*.vb' -o -name '*.vbproj' -o -name '*.props' \) -newer "$dll")" ]; then
    dotnet build "$here/SqlServerStandIn.vbproj" -c Release -o "$here/bin" -nologo -v quiet >&2
fi

nohup dotnet "$dll" "$@" > "$log" 2>&1 < /dev/null &
pid=$!
echo "$pid" > "$pidfile"
for _ in $(seq 1 150); do
    if grep -q "listening on" "$log"; then
        cat "$log"
        exit 0
    fi
    if ! kill -0 "$pid" 2>/dev/null; then
        cat "$log" >&2
        rm -f "$pidfile"
        exit 1
    fi
    sleep 0.2
done
echo "start.sh: the stand-in did not start listening within 30 s" >&2
kill "$pid" 2>/dev/null || true
rm -f "$pidfile"
exit 1
