#!/usr/bin/env bash
# Builds everything and runs every test under Xvfb. The last line reads "N passed, N failed".
set -uo pipefail
cd "$(dirname "$0")/.."
dotnet build MEister.slnx -nologo -v q -clp:ErrorsOnly && bash stubs/shell32/build.sh || { echo "0 passed, 1 failed"; exit 1; }
work=$(mktemp -d)
export MONO_IOMAP=all PATH="$PWD/stubs/shell:$PATH" LD_LIBRARY_PATH="$PWD/stubs/shell32"
xvfb-run -a -s "-screen 0 1280x1024x24" env LD_PRELOAD="$PWD/stubs/shell32/libshellexec.so" mono tests/MEister.Tests/bin/Debug/net48/MEister.Tests.exe "$work/conf/_setting.xml" "$@" 2>&1 | tee "$work/out.txt"
rc=${PIPESTATUS[0]}
summary=$(grep -o 'Total: [0-9]*, Errors: [0-9]*, Failed: [0-9]*, Skipped: [0-9]*' "$work/out.txt" | tail -1)
read -r total errors failed skipped <<<"$(echo "$summary" | tr -dc '0-9 ' | tr -s ' ')"
if [ -z "${total:-}" ]; then echo "0 passed, 1 failed"; exit 1; fi
echo "$((total - failed - skipped)) passed, $((failed + errors)) failed"
exit "$rc"
