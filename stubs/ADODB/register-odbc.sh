#!/bin/sh
# Registers Debian's SQLite 3 ODBC driver (package libsqliteodbc) with unixODBC under the driver name that the code's
# ODBC connection strings use, "Microsoft Access Driver (*.mdb)", so that ODBC callers (002's media form and clsCN,
# 010's .mdb sync) open the same SQLite files that stand in for Access files in this build. Run as root, once, after
# `apt-get install -y unixodbc odbcinst libsqliteodbc`. Running it again changes nothing.
set -e
name='Microsoft Access Driver (*.mdb)'
lib=$(dpkg -L libsqliteodbc | grep '/libsqlite3odbc\.so$' | head -n 1)
[ -n "$lib" ] || { echo "libsqliteodbc is not installed" >&2; exit 1; }
if odbcinst -q -d -n "$name" >/dev/null 2>&1; then exit 0; fi
tmp=$(mktemp)
printf '[%s]\nDescription=SQLite 3 ODBC driver standing in for the Access driver\nDriver=%s\nSetup=%s\n' "$name" "$lib" "$lib" > "$tmp"
odbcinst -i -d -f "$tmp"
rm -f "$tmp"
