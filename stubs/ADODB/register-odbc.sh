#!/bin/sh
# Registers the stand-in for the "Microsoft Access Driver (*.mdb)" ODBC driver with unixODBC, under the driver name that
# the code's ODBC connection strings use, so that ODBC callers (002's media form and clsCN, 010's .mdb sync) open the
# same SQLite files that stand in for Access files in this build. The driver is Debian's SQLite 3 ODBC driver
# (libsqliteodbc) behind the small layer in stubs/odbc-access, built here, which takes the Access driver's
# DEFAULTDIR/DBQ attributes. Run as root after `apt-get install -y unixodbc unixodbc-dev odbcinst libsqliteodbc gcc`.
# Running it again changes nothing.
set -e
name='Microsoft Access Driver (*.mdb)'
here=$(cd "$(dirname "$0")/../odbc-access" && pwd)
lib=$(dpkg -L libsqliteodbc | grep '/libsqlite3odbc\.so$' | head -n 1)
[ -n "$lib" ] || { echo "libsqliteodbc is not installed" >&2; exit 1; }
out=/usr/local/lib/odbc-access/libaccessodbc.so
if [ ! -f "$out" ] || [ "$here/accessodbc.c" -nt "$out" ]; then
  mkdir -p "$(dirname "$out")"
  gcc -shared -fPIC -O2 -o "$out" "$here/accessodbc.c" -Wl,--no-as-needed -L"$(dirname "$lib")" -l:"$(basename "$lib")" \
      -Wl,-rpath,"$(dirname "$lib")" -ldl
fi
if [ "$(odbcinst -q -d -n "$name" 2>/dev/null | sed -n 's/^Driver=//p')" = "$out" ]; then exit 0; fi
odbcinst -u -d -n "$name" >/dev/null 2>&1 || true
tmp=$(mktemp)
printf '[%s]\nDescription=SQLite 3 ODBC driver standing in for the Access driver\nDriver=%s\nSetup=%s\n' "$name" "$out" "$lib" > "$tmp"
odbcinst -i -d -f "$tmp" >/dev/null
rm -f "$tmp"
