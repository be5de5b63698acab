#!/usr/bin/env bash
# Installs what is missing, builds, makes src/App_Data/CAS.db from the schema when it is absent
# (anew, with the rows of FRESH_DATA, when that names a .sql file) and serves the site on
# http://127.0.0.1:8080 until stopped.
set -e
cd "$(dirname "$0")"
missing=""
for package in mono-complete mono-fastcgi-server4 nginx-light sqlite3; do
    dpkg -s $package >/dev/null 2>&1 || missing="$missing $package"
done
if [ -n "$missing" ]; then
    apt-get update && DEBIAN_FRONTEND=noninteractive apt-get install -y $missing
fi
dotnet build src/App.vbproj
if [ -n "$FRESH_DATA" ]; then rm -f src/App_Data/CAS.db; fi
if [ ! -f src/App_Data/CAS.db ]; then cat src/App_Data/CAS.sql $FRESH_DATA | sqlite3 src/App_Data/CAS.db; fi
MONO_IOMAP=all fastcgi-mono-server4 /applications=/:"$PWD/src" /socket=tcp:127.0.0.1:9000 &
nginx -p "$PWD/" -c nginx.conf &
trap 'kill $(jobs -p) 2>/dev/null' EXIT
trap 'exit 0' INT TERM
echo "Serving http://127.0.0.1:8080/NursingNotesSummaryPrint.aspx (sign in at /Login.aspx first)"
wait
