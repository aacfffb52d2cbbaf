#!/usr/bin/env bash
# Starts the program under Mono. It first puts under AppPath what an installer would: the folders DB and config
# and the template database DB/DATABASE.SBD made from src/DB/schema.sql. Headless: xvfb-run -a ./start.sh
set -eo pipefail
cd "$(dirname "$0")"
app="/Starke Berichte 4"
mkdir -p "$app/DB" "$app/config" "$app/TempXML"
rm -f "$app/DB/DATABASE.SBD"
sqlite3 "$app/DB/DATABASE.SBD" < src/DB/schema.sql
dotnet build src/EndUserDesigner.vbproj -nologo -v q
export COMPUTERNAME="${COMPUTERNAME:-$(hostname)}" LANG=de_DE.UTF-8
MONO_IOMAP=all exec mono src/bin/Debug/net48/EndUserDesigner.exe "$@"
