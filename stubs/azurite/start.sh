#!/usr/bin/env bash
# Stand-in for the cloud storage account: starts Azurite (npm package "azurite") as the local storage server,
# blob service on 127.0.0.1:10000 and table service on 127.0.0.1:10002, with its data in a fresh temp folder.
# The parts connect to it as development storage ("UseDevelopmentStorage=true", account devstoreaccount1).
# Stop it with stop.sh. If both ports already answer, a server is running and nothing is started; each start.sh
# of the server that start.sh started is matched by one stop.sh, and the last stop.sh stops it.
set -u
STATE="${TMPDIR:-/tmp}/azurite-stubs.state"
port_open() { (exec 3<>"/dev/tcp/127.0.0.1/$1") 2>/dev/null; }

if port_open 10000 && port_open 10002; then
  [ -f "$STATE" ] && echo $(( $(cat "$STATE.users" 2>/dev/null || echo 1) + 1 )) >"$STATE.users"
  echo "azurite: already answering on 127.0.0.1:10000 and :10002"
  exit 0
fi
command -v azurite-blob >/dev/null || { echo "azurite: not installed (npm install -g azurite@3.37)" >&2; exit 1; }

DATA="$(mktemp -d "${TMPDIR:-/tmp}/azurite.XXXXXX")"
OPTS=(--loose --skipApiVersionCheck --disableTelemetry --silent)
azurite-blob --blobHost 127.0.0.1 --blobPort 10000 --location "$DATA" "${OPTS[@]}" >"$DATA/blob.out" 2>&1 &
BLOB_PID=$!
azurite-table --tableHost 127.0.0.1 --tablePort 10002 --location "$DATA" "${OPTS[@]}" >"$DATA/table.out" 2>&1 &
TABLE_PID=$!
printf '%s %s %s\n' "$BLOB_PID" "$TABLE_PID" "$DATA" >"$STATE"
echo 1 >"$STATE.users"

for _ in $(seq 1 60); do
  if port_open 10000 && port_open 10002; then
    echo "azurite: blob 127.0.0.1:10000, table 127.0.0.1:10002, data in $DATA"
    exit 0
  fi
  sleep 0.5
done
echo "azurite: did not start, see $DATA/*.out" >&2
exit 1
