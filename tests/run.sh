#!/usr/bin/env bash
# Builds everything and runs the tests: the SQL Server stand-in on a free loopback port with a new
# database file, the xunit console under Mono in xvfb-run, the registry in a new home folder.
set -eu
cd "$(dirname "$0")/.."
dotnet build -nologo -v q stubs/SqlSerwer/SqlSerwer.vbproj
dotnet build -nologo -v q tests/JKOptImporterFoto.Tests.vbproj
tmp=$(mktemp -d)
port=$(python3 -c 'import socket; s = socket.socket(); s.bind(("127.0.0.1", 0)); print(s.getsockname()[1])')
mono stubs/SqlSerwer/bin/Debug/net48/SqlSerwer.exe "$port" "$tmp/firma.db" > "$tmp/serwer.log" 2>&1 &
srv=$!
trap 'kill $srv; rm -rf "$tmp"' EXIT
until grep -q listening "$tmp/serwer.log"; do kill -0 $srv; sleep 0.2; done
HOME=$tmp TMPDIR=$tmp CDN_SERWER=127.0.0.1,$port MONO_IOMAP=all xvfb-run -a -s "-screen 0 1024x768x24" \
  mono "$(dotnet nuget locals global-packages -l | sed 's/^[^:]*: *//')xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" \
  tests/bin/Debug/net48/JKOptImporterFoto.Tests.dll -parallel none "$@"
