#!/bin/bash
# Stand-in for the chat network's web service and IRC server: start script.
# Builds the client (src/Hikari.vbproj) and the stand-in server if they are not built yet, starts
# the server in the background, waits for its "ready" line, runs the client through it and stops
# the server when the client exits.
#   stubs/start.sh                    (with a display)
#   xvfb-run -a stubs/start.sh        (without one)
# Env: HIKARI_REBUILD=1 builds again; HIKARI_HTTP_PORT / HIKARI_IRC_PORT / HIKARI_STATE_DIR /
# HIKARI_DATA_DIR are passed to the server (the client's IRC port is its constant 6667).
# The server log is $HIKARI_STATE_DIR/server.log (default state dir: ~/.cache/hikari-standin).
set -u

ROOT="$(cd "$(dirname "$0")/.." && pwd)"
CLIENT_EXE="$ROOT/src/bin/Debug/net48/Hikari.exe"
SERVER_EXE="$ROOT/stubs/Server/bin/Debug/net48/HikariServer.exe"
HTTP_PORT="${HIKARI_HTTP_PORT:-8880}"
export HIKARI_HTTP_PORT="$HTTP_PORT"

if [ ! -f "$CLIENT_EXE" ] || [ -n "${HIKARI_REBUILD:-}" ]; then
    dotnet build "$ROOT/src/Hikari.vbproj" -nologo -v q || exit 1
fi
if [ ! -f "$SERVER_EXE" ] || [ -n "${HIKARI_REBUILD:-}" ]; then
    dotnet build "$ROOT/stubs/Server/HikariServer.vbproj" -nologo -v q || exit 1
fi

# The server's working folder (certificate, log) lives outside the repo; the default one is kept
# between runs so the server reuses its certificate instead of trusting a new one each time.
export HIKARI_STATE_DIR="${HIKARI_STATE_DIR:-${XDG_CACHE_HOME:-$HOME/.cache}/hikari-standin}"
mkdir -p "$HIKARI_STATE_DIR" || exit 1
LOG="$HIKARI_STATE_DIR/server.log"

mono "$SERVER_EXE" > "$LOG" 2>&1 &
SERVER_PID=$!

CLIENT_PID=""
stop_server() {
    if [ -n "$CLIENT_PID" ]; then kill "$CLIENT_PID" 2>/dev/null; fi
    kill "$SERVER_PID" 2>/dev/null
    wait "$SERVER_PID" 2>/dev/null
}
trap stop_server EXIT
trap 'exit 130' INT TERM

for i in $(seq 1 120); do
    grep -q '^ready' "$LOG" 2>/dev/null && break
    if ! kill -0 "$SERVER_PID" 2>/dev/null; then
        echo "stand-in server stopped:" >&2
        cat "$LOG" >&2
        exit 1
    fi
    sleep 0.5
done
if ! grep -q '^ready' "$LOG"; then
    echo "stand-in server did not get ready:" >&2
    cat "$LOG" >&2
    exit 1
fi
grep '^ready' "$LOG"

cd "$(dirname "$CLIENT_EXE")" || exit 1
PROXY="http://127.0.0.1:$HTTP_PORT"
https_proxy="$PROXY" http_proxy="$PROXY" HTTPS_PROXY="$PROXY" HTTP_PROXY="$PROXY" no_proxy="" NO_PROXY="" \
    MONO_IOMAP=all mono Hikari.exe "$@" &
CLIENT_PID=$!
# wait (rather than a foreground run) lets INT/TERM reach the trap at once
wait "$CLIENT_PID"
STATUS=$?
CLIENT_PID=""
exit $STATUS
