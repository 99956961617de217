#!/usr/bin/env bash
# Installs what a new machine lacks, builds the whole suite and runs every test assembly under Mono (one runner process each).
# Usage: bash run-tests.sh        (the README's one command; .ci/run calls it)
set -euo pipefail
cd "$(dirname "$0")"
ROOT="$PWD"

# 1. What a new machine lacks: Debian's Mono, Xvfb, SQLite and its ODBC driver; Azurite (the local storage server) from npm.
APT_PKGS="mono-complete xvfb xauth libsqlite3-0 unixodbc unixodbc-dev odbcinst libsqliteodbc gcc libproj25 unzip gdal-bin python3 python3-pyftpdlib openssl"
missing=""
for p in $APT_PKGS; do dpkg -s "$p" >/dev/null 2>&1 || missing="$missing $p"; done
if [ -n "$missing" ]; then
  export DEBIAN_FRONTEND=noninteractive
  apt-get update -qq
  apt-get install -y -qq $missing >/dev/null
fi
bash stubs/ADODB/register-odbc.sh   # SQLite's ODBC driver under the Access driver's name the code uses
command -v azurite-blob >/dev/null || npm install -g --silent azurite@3.37 >/dev/null

# 2. Build everything the solution lists.
dotnet build GsGo.sln -c Debug -nologo -v:q

# 3. Services the tests need.
if [ -f stubs/azurite/start.sh ]; then
  bash stubs/azurite/start.sh
  trap 'bash stubs/azurite/stop.sh || true' EXIT
fi

# 4. Every test assembly under Mono and Xvfb by the net48 console runner, one process each, started from the test's own
# output folder (a copy of the runner there, the test's config as its config) and without a separate app domain: Mono can
# hang unloading a test domain (its timer thread aborted mid-sort, the runner's exit then waits on the unload).
RUNNER_DIR="$(dotnet nuget locals global-packages -l | sed 's/^global-packages: *//')/xunit.runner.console/2.9.3/tools/net48"
mapfile -t DLLS < <(ls tests/*/bin/Debug/net48/*.Tests.dll tests/*/bin/Debug/net48/*.Tests.exe 2>/dev/null || true)
if [ ${#DLLS[@]} -eq 0 ]; then echo "no test assemblies"; exit 1; fi
export MONO_IOMAP=all LANG=C.UTF-8
rc=0
rm -f "$ROOT"/tests/results*.xml
i=0
for dll in "${DLLS[@]}"; do
  i=$((i + 1))
  bin="$(dirname "$dll")"
  cp "$RUNNER_DIR"/xunit.console.exe "$RUNNER_DIR"/xunit.runner.*.dll "$bin/"
  if [ -f "$dll.config" ]; then cp "$dll.config" "$bin/xunit.console.exe.config"; else cp "$RUNNER_DIR/xunit.console.exe.config" "$bin/"; fi
  timeout 15m xvfb-run -a -s "-screen 0 1280x1024x24" mono "$bin/xunit.console.exe" "$dll" -noshadow -noappdomain -xml "$ROOT/tests/results$i.xml" || [ -s "$ROOT/tests/results$i.xml" ] || rc=1
done
# A runner that wrote its results but then exited non-zero (Mono's timer thread aborted mid-sort at exit) is judged by
# those results: any failed test, or an assembly without results, fails the run.
python3 - ${#DLLS[@]} "$ROOT"/tests/results*.xml <<'PY' || rc=1
import sys, xml.etree.ElementTree as ET
a = []
for f in sys.argv[2:]:
    try:
        a += ET.parse(f).getroot().findall("assembly")
    except Exception:
        pass
t = lambda k: sum(int(x.get(k, 0)) for x in a)
print(f"{t('passed')} passed, {t('failed') + t('errors')} failed, {t('skipped')} skipped")
sys.exit(t('failed') + t('errors') > 0 or len(a) < int(sys.argv[1]))
PY
exit $rc
