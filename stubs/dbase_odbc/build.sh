#!/bin/sh
# Builds the dBase ODBC stand-in (libdbase_odbc.so) and writes odbcinst.ini next to it, registering
# it as "Microsoft dBASE Driver (*.dbf)". Use it with: export ODBCSYSINI=<this folder>
# Needs: gcc, unixodbc, unixodbc-dev (Debian packages).
set -e
cd "$(dirname "$0")"
dir=$(pwd)
gcc -shared -fPIC -O2 -Wall -Wno-format-truncation -o libdbase_odbc.so dbase_odbc.c
cat > odbcinst.ini <<INI
[Microsoft dBASE Driver (*.dbf)]
Description = Stand-in for the Microsoft dBASE ODBC driver (DBExpose tests)
Driver = $dir/libdbase_odbc.so
INI
echo "built $dir/libdbase_odbc.so; export ODBCSYSINI=$dir"
