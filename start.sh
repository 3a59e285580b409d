#!/usr/bin/env bash
# Startet das Programm: baut es, startet den Dienst-Stand-in auf 127.0.0.1 und richtet die
# Einstellungen von LorriFen.exe.config auf ihn aus; Browser und Mail gehen an stubs/xdg-open.
set -euo pipefail
cd "$(dirname "$0")"
PORT=${PORT:-8731}
dotnet build stubs/RENBEDORPruefService/RENBEDORPruefService.vbproj -nologo -v q >/dev/null
dotnet build src/LorriFen.vbproj -nologo -v q >/dev/null
BIN=src/bin/Debug/net48
sed -i -e "s#<value>[^<]*RENBEDORPruef.asmx</value>#<value>http://127.0.0.1:$PORT/RENBEDORPruef7/RENBEDORPruef.asmx</value>#" \
       -e "s#<value>[^<]*getit.aspx</value>#<value>http://127.0.0.1:$PORT/RENBEDORPruef7/getit.aspx</value>#" $BIN/LorriFen.exe.config
mono stubs/RENBEDORPruefService/bin/Debug/net48/RENBEDORPruefService.exe "$PORT" &
DIENST=$!
trap 'kill $DIENST 2>/dev/null' EXIT
export PATH="$PWD/stubs:$PATH" MONO_IOMAP=all
mono $BIN/LorriFen.exe "$@"
