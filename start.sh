#!/usr/bin/env bash
# Builds Dorterix, prepares the terminal's device folder /backup/dorterix (seeding it from
# example/ where a file is missing) and starts the program under Mono on the current display.
set -e
cd "$(dirname "$0")"
dotnet build src -nologo -v q
mkdir -p /backup/dorterix
[ -e /Backup ] || ln -s /backup /Backup
[ -e /backup/Dorterix ] || ln -s dorterix /backup/Dorterix
for f in Vare.txt config.txt; do
    [ -e /backup/dorterix/$f ] || cp example/$f /backup/dorterix/
done
MONO_IOMAP=all exec mono src/bin/Debug/net48/Dorterix.exe
