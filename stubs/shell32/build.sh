#!/usr/bin/env bash
# Builds the native stand-ins beside this script: libshell32.so (shell32.dll) and libshellexec.so
# (file associations, for LD_PRELOAD).
cd "$(dirname "$0")" && gcc -shared -fPIC -O2 -o libshell32.so shell32.c -ldl && gcc -shared -fPIC -O2 -o libshellexec.so shellexec.c -ldl
