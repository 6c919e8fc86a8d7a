#!/usr/bin/env bash
# Stops the SQL Server stand-in started by start.sh (same SQLSTANDIN_PIDFILE, default /tmp/sqlstandin.pid).
set -u
pidfile="${SQLSTANDIN_PIDFILE:-/tmp/sqlstandin.pid}"
[ -f "$pidfile" ] || exit 0
pid="$(cat "$pidfile")"
kill "$pid" 2>/dev/null || true
for _ in $(seq 1 50); do
    kill -0 "$pid" 2>/dev/null || break
    sleep 0.1
done
kill -9 "$pid" 2>/dev/null || true
rm -f "$pidfile"
