#!/bin/bash
# Installs what is missing (Mono, Xvfb, unixODBC, MariaDB's server and ODBC driver), starts MariaDB,
# creates the lobster database and user (db/setup.sql) and builds the program. Sourced by start.sh and test.sh.
set -e
cd "$(dirname "${BASH_SOURCE[0]}")"
if ! command -v mono >/dev/null || ! command -v Xvfb >/dev/null || ! command -v mysqld >/dev/null || [ ! -e /usr/lib/x86_64-linux-gnu/odbc/libmaodbc.so ]; then
    apt-get update
    DEBIAN_FRONTEND=noninteractive apt-get install -y mono-devel xvfb unixodbc odbc-mariadb mariadb-server
fi
mysqladmin ping >/dev/null 2>&1 || service mariadb start
mysql < db/setup.sql
dotnet build src/App.vbproj -nologo -clp:ErrorsOnly
export ODBCINI="$PWD/db/odbc.ini" MONO_IOMAP=all
if [ -z "$DISPLAY" ]; then
    Xvfb :99 -screen 0 1024x768x24 >/dev/null 2>&1 &
    export DISPLAY=:99
    sleep 1
fi
