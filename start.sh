#!/usr/bin/env bash
# Starts finger here with what it needs: a desktop (Xvfb and fluxbox) when there is no display,
# the HR web server's stand-in on port 81 when that port is free, and the browser stand-in on PATH.
cd "$(dirname "$0")"
if [ -z "$DISPLAY" ]; then
  export DISPLAY=:7
  Xvfb $DISPLAY -screen 0 1024x768x24 >/dev/null 2>&1 &
  sleep 1
  fluxbox >/dev/null 2>&1 &
  sleep 1
fi
if ! (exec 3<>/dev/tcp/127.0.0.1/81) 2>/dev/null; then
  python3 -u -m http.server 81 --bind 127.0.0.1 --directory stubs >/dev/null 2>>/tmp/finger-server.log &
fi
links=$(mktemp -d)
mkdir -p "$links/http:/localhost:81/finger"
for page in get_data.php sent_dtg.php; do ln -s "$PWD/stubs/browser" "$links/http:/localhost:81/finger/$page"; done
PATH=$links:$PATH exec mono src/bin/Debug/net48/finger.exe
