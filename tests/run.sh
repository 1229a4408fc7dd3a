#!/usr/bin/env bash
# Builds the program, the stand-in server and the tests; starts the stand-in on loopback;
# runs the tests under Xvfb with mono and xunit's console runner; ends with "N passed, N failed".
set -u
root=$(cd "$(dirname "$0")/.." && pwd)
dotnet build "$root/stubs/Server/HikariServer.vbproj" -nologo -v q || exit 1
dotnet build "$root/tests/Hikari.Tests/Hikari.Tests.vbproj" -nologo -v q || exit 1

runner=$(ls "$HOME"/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
state=$(mktemp -d)
export HOME="$state/home" HIKARI_STATE_DIR="$state/server" MONO_IOMAP=all
export https_proxy=http://127.0.0.1:8880 http_proxy=http://127.0.0.1:8880 no_proxy=
mkdir -p "$HOME" "$HIKARI_STATE_DIR"

mono "$root/stubs/Server/bin/Debug/net48/HikariServer.exe" > "$state/server.log" 2>&1 &
server=$!
trap 'kill $server 2>/dev/null' EXIT
for _ in $(seq 120); do grep -q '^ready' "$state/server.log" && break; sleep 0.5; done
grep -q '^ready' "$state/server.log" || { cat "$state/server.log"; echo "0 passed, 1 failed"; exit 1; }

cd "$root/tests/Hikari.Tests/bin/Debug/net48" || exit 1
# Mono's Windows Forms can hang at exit once the runner is done: the summary is read from the log,
# and a runner still there 30 s after it is stopped. No test domain (-noappdomain): unloading one with
# the UI thread still in it could end the runner before its summary.
timeout 3600 xvfb-run -a -s "-screen 0 1280x1024x24" mono "$runner" Hikari.Tests.dll -noshadow -noappdomain -parallel none > "$state/tests.log" 2>&1 &
tests=$!
tail -f "$state/tests.log" --pid=$tests &
while kill -0 $tests 2>/dev/null && ! grep -q 'TEST EXECUTION SUMMARY' "$state/tests.log"; do sleep 2; done
for _ in $(seq 15); do kill -0 $tests 2>/dev/null || break; sleep 2; done
kill -- -$tests 2>/dev/null; pkill -f "$runner" 2>/dev/null
wait $tests; status=$?
grep -q 'TEST EXECUTION SUMMARY' "$state/tests.log" && status=0
total=$(grep -o 'Total: [0-9]*' "$state/tests.log" | tail -1 | grep -o '[0-9]*')
failed=$(grep -o 'Failed: [0-9]*' "$state/tests.log" | tail -1 | grep -o '[0-9]*')
errors=$(grep -o 'Errors: [0-9]*' "$state/tests.log" | tail -1 | grep -o '[0-9]*')
skipped=$(grep -o 'Skipped: [0-9]*' "$state/tests.log" | tail -1 | grep -o '[0-9]*')
failed=$(( ${failed:-0} + ${errors:-0} ))
[ -n "${total:-}" ] || { failed=1; total=1; }
echo "$(( total - failed - ${skipped:-0} )) passed, $failed failed"
[ "$status" -eq 0 ] && [ "$failed" -eq 0 ]
