#!/usr/bin/env bash
# Stand-in for the pack's download server: Python's own http.server serves stubs/files, one small
# placeholder under each name that Laden asks for, on 127.0.0.1:8765. Point My.Settings.Server at
# http://127.0.0.1:8765/. With a command after it, it runs that command while serving, then stops
# and returns the command's exit code; without one it serves until stopped.
cd "$(dirname "$0")/files" || exit 1
python3 -m http.server 8765 --bind 127.0.0.1 >/dev/null 2>&1 &
server=$!
trap 'kill $server' EXIT
for i in $(seq 50); do (exec 3<>/dev/tcp/127.0.0.1/8765) 2>/dev/null && break; sleep 0.1; done
if [ $# -eq 0 ]; then wait $server; else cd - >/dev/null && "$@"; fi
