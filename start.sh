#!/usr/bin/env bash
# Starts one program the way its users do, with the installer stand-in's settings:
#   bash start.sh backup            BackupUtil (hold Shift while the menu opens for the any-location buttons)
# Settings go to $MEISTER_HOME (default ~/meister): _setting.xml, shared/.
set -euo pipefail
cd "$(dirname "$0")"
home=${MEISTER_HOME:-$HOME/meister}
server=${MEISTER_SERVER:-127.0.0.1,14330}
bin=bin/Debug/net48
mono stubs/Installer/$bin/Installer.exe "$home/_setting.xml" "$home/shared" "$server" medb sa Sa-Passw0rd
export MONO_IOMAP=all
case "${1:-}" in
  backup) exec mono 001_BackupUtil/src/$bin/BackupUtil.exe "$home/_setting.xml" ;;
  *) echo "usage: start.sh backup" >&2; exit 2 ;;
esac
