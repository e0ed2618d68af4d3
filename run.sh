#!/usr/bin/env bash
# Starts the program as a user does: builds it if needed, starts the SQL Server stand-in on
# 127.0.0.1 (port $PORT, 14330 by default) with its database file data/firma.db, points the Optima
# stand-in at it (CDN_SERWER) and runs the program under Mono (in xvfb-run where there is no desktop).
set -eu
cd "$(dirname "$0")"
dotnet build -nologo -v q stubs/SqlSerwer/SqlSerwer.vbproj
dotnet build -nologo -v q src/JKOptImporterFoto.vbproj
port=${PORT:-14330}
mkdir -p data
mono stubs/SqlSerwer/bin/Debug/net48/SqlSerwer.exe "$port" "$PWD/data/firma.db" > data/serwer.log 2>&1 &
srv=$!
trap 'kill $srv' EXIT
until grep -q listening data/serwer.log; do kill -0 $srv; sleep 0.2; done
export CDN_SERWER=127.0.0.1,$port MONO_IOMAP=all
cd src/bin/Debug/net48
if [ -n "${DISPLAY:-}" ]; then mono JKOptImporterFoto.exe; else xvfb-run -a mono JKOptImporterFoto.exe; fi
