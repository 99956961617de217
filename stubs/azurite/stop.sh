#!/usr/bin/env bash
# Stops the Azurite storage server that start.sh started and removes its temp data folder; while other start.sh
# calls that found it running have not yet been matched by their stop.sh, it only counts down.
set -u
STATE="${TMPDIR:-/tmp}/azurite-stubs.state"
[ -f "$STATE" ] || { echo "azurite: not started by start.sh"; exit 0; }
USERS=$(( $(cat "$STATE.users" 2>/dev/null || echo 1) - 1 ))
if [ "$USERS" -gt 0 ]; then
  echo "$USERS" >"$STATE.users"
  echo "azurite: still in use ($USERS)"
  exit 0
fi
read -r BLOB_PID TABLE_PID DATA <"$STATE"
kill "$BLOB_PID" "$TABLE_PID" 2>/dev/null
for _ in $(seq 1 20); do
  kill -0 "$BLOB_PID" 2>/dev/null || kill -0 "$TABLE_PID" 2>/dev/null || break
  sleep 0.25
done
kill -9 "$BLOB_PID" "$TABLE_PID" 2>/dev/null
case "$DATA" in "${TMPDIR:-/tmp}"/azurite.*) rm -rf "$DATA" ;; esac
rm -f "$STATE" "$STATE.users"
echo "azurite: stopped"
