#!/bin/sh
# Registers the ODBC driver "SQL Server" with unixODBC (Debian packages odbcinst, tdsodbc): FreeTDS as the
# driver, stubs/native's libwinapi.so (ConfigDSN) as its setup library, so that SQLConfigDataSourceW
# writes the programs' user DSN to ~/.odbc.ini. Run after build.sh.
set -e
lib="$(cd "$(dirname "$0")" && pwd)/out/libwinapi.so"
odbcinst -u -d -n "SQL Server" >/dev/null 2>&1 || true
odbcinst -i -d -r <<INI
[SQL Server]
Description=SQL Server (FreeTDS)
Driver=/usr/lib/x86_64-linux-gnu/odbc/libtdsodbc.so
Setup=$lib
INI
