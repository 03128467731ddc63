#!/usr/bin/env bash
# Builds the client, the stand-ins and the tests, then runs the tests under Mono on an X display
# (Xvfb when DISPLAY is unset). Ends with the line "N passed, N failed".
set -uo pipefail
cd "$(dirname "$0")/.."
dotnet build tests/MessengerDotNetClient.Tests.vbproj -nologo -v q || exit 1
packages=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')
runner="$packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
export TERM=dumb HOME=$(mktemp -d)
run=(mono "$runner" tests/bin/Debug/net48/MessengerDotNetClient.Tests.dll -noshadow -noappdomain "$@")
if [ -z "${DISPLAY:-}" ]; then run=(xvfb-run -a -s "-screen 0 1280x1024x24" "${run[@]}"); fi
"${run[@]}" 2>&1 | tee "$HOME/xunit.log" | grep -v '^SendMessage (\|^ALSA lib'
status=${PIPESTATUS[0]}
summary=$(grep -oE 'Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+' "$HOME/xunit.log" | tail -1)
total=$(echo "$summary" | sed -E 's/Total: ([0-9]+).*/\1/')
failed=$(echo "$summary" | sed -E 's/.*Errors: ([0-9]+), Failed: ([0-9]+)/\1+\2/' | bc)
echo "$(( ${total:-0} - ${failed:-0} )) passed, ${failed:-0} failed"
exit $status
