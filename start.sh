#!/usr/bin/env bash
# Starts one program the way its users do, after `dotnet build MEister.slnx` and
# `bash stubs/shell32/build.sh`:
#   bash start.sh backup        BackupUtil (hold Shift while the menu opens for the any-location
#                               buttons, Ctrl while the drive dialog opens to list every drive)
#   bash start.sh equipment     MEisterDataImport, equipment import
#   bash start.sh renthistory   MEisterDataImport, rent-history import
# The SQL Server stand-in is started on 127.0.0.1,$MEISTER_PORT (default 14330) unless it runs
# already; its data, the settings file and the shared folder live in $MEISTER_HOME (default
# ~/meister). The installer stand-in writes the settings (the registry part needs root).
set -euo pipefail
cd "$(dirname "$0")"
root=$PWD
home=${MEISTER_HOME:-$HOME/meister}
port=${MEISTER_PORT:-14330}
bin=bin/Debug/net48
if ! (exec 3<>"/dev/tcp/127.0.0.1/$port") 2>/dev/null; then
  dotnet stubs/SqlServer/bin/Debug/net10.0/SqlServer.dll "$port" "$home/sqldata" sa Sa-Passw0rd medb database/medb.sql &
  until (exec 3<>"/dev/tcp/127.0.0.1/$port") 2>/dev/null; do sleep 0.2; done
fi
mono stubs/Installer/$bin/Installer.exe "$home/_setting.xml" "$home/shared" "127.0.0.1,$port" medb sa Sa-Passw0rd
export MONO_IOMAP=all FONTCONFIG_FILE="$root/stubs/fonts/fonts.conf" PATH="$root/stubs/shell:$PATH" LD_LIBRARY_PATH="$root/stubs/shell32" LD_PRELOAD="$root/stubs/shell32/libshellexec.so"
case "${1:-}" in
  backup) exec mono 001_BackupUtil/src/$bin/BackupUtil.exe "$home/_setting.xml" ;;
  equipment) exec mono 002_MEisterDataImport/src/$bin/MEisterDataImport.exe "$home/_setting.xml" ;;
  renthistory) exec mono 002_MEisterDataImport/src/$bin/MEisterDataImport.exe "$home/_setting.xml" RentHistory ;;
  *) echo "usage: start.sh backup|equipment|renthistory" >&2; exit 2 ;;
esac
