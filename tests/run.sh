#!/usr/bin/env bash
# Builds the client, the stand-ins and the tests, then runs the tests under Mono on an X display
# (Xvfb when DISPLAY is unset). Ends with the line "N passed, N failed".
set -uo pipefail
cd "$(dirname "$0")/.."
dotnet build tests/MessengerDotNetClient.Tests.vbproj -nologo -v q || exit 1
packages=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')
runner="$packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
export HOME=$(mktemp -d)
log="$HOME/xunit.log"
touch "$log"
run=(mono "$runner" tests/bin/Debug/net48/MessengerDotNetClient.Tests.dll -noshadow -noappdomain -verbose "$@")
# On its own Xvfb, a desktop's window manager and system tray run beside the tests.
if [ -z "${DISPLAY:-}" ]; then
    run=(xvfb-run -a -s "-screen 0 1280x1024x24" sh -c 'openbox & trayer --edge bottom --align right & exec "$@"' desktop "${run[@]}")
fi
# The runner can stay alive after its summary (WinForms threads under Mono), so it is ended then.
setsid "${run[@]}" > "$log" 2>&1 &
pid=$!
tail -n +1 -f "$log" --pid=$pid | grep --line-buffered -v '^SendMessage (\|^ALSA lib' &
for _ in $(seq 1 1200); do
    kill -0 $pid 2>/dev/null || break
    if grep -qE 'Total: [0-9]+, Errors' "$log"; then sleep 3; kill -9 -- -$pid 2>/dev/null; break; fi
    sleep 1
done
kill -9 -- -$pid 2>/dev/null
sleep 1
summary=$(grep -oE 'Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+' "$log" | tail -1)
[ -n "$summary" ] || { echo "0 passed, 1 failed"; exit 1; }
total=$(echo "$summary" | sed -E 's/Total: ([0-9]+).*/\1/')
failed=$(( $(echo "$summary" | sed -E 's/.*Errors: ([0-9]+), Failed: ([0-9]+)/\1 + \2/') ))
echo "$(( total - failed )) passed, $failed failed"
[ "$failed" -eq 0 ]
