#!/bin/bash
# Stand-in for the chat network's web service and IRC server: start script.
# Builds the client (src/Hikari.vbproj) and the stand-in server if they are not built yet, starts
# the server in the background, waits for its "ready" line, runs the client through it and stops
# the server when the client exits.
#   stubs/start.sh                    (with a display)
#   xvfb-run -a stubs/start.sh        (without one)
# Env: HIKARI_REBUILD=1 builds again; HIKARI_HTTP_PORT / HIKARI_IRC_PORT / HIKARI_STATE_DIR /
# HIKARI_DATA_DIR are passed to the server (the client's IRC port is its constant 6667).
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

# The server's working folder (certificate, log) lives outside the repo.
MADE_STATE=""
if [ -z "${HIKARI_STATE_DIR:-}" ]; then
    HIKARI_STATE_DIR="$(mktemp -d -t hikari-state.XXXXXX)"
    MADE_STATE=1
fi
export HIKARI_STATE_DIR
LOG="$HIKARI_STATE_DIR/server.log"

mono "$SERVER_EXE" > "$LOG" 2>&1 &
SERVER_PID=$!

stop_server() {
    kill "$SERVER_PID" 2>/dev/null
    wait "$SERVER_PID" 2>/dev/null
    if [ -n "$MADE_STATE" ]; then rm -rf "$HIKARI_STATE_DIR"; fi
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
    MONO_IOMAP=all mono Hikari.exe "$@"
