#!/usr/bin/env bash
# Starts the stand-in for the vendor's licence/news web server (stubs/WebServer) on localhost:80
# in the background, building it and the browser stand-in (stubs/Browser) first if needed, and
# waits until it answers. Port 80 needs root. Does nothing if something already listens there.
set -euo pipefail
cd "$(dirname "$0")"
answers() { (exec 3<>/dev/tcp/127.0.0.1/80) 2>/dev/null; }
for p in WebServer Browser; do
  exe=$p/bin/Debug/net48/$p.exe
  if [ ! -f "$exe" ] || [ "$p/$p.vb" -nt "$exe" ] || [ "$p/$p.vbproj" -nt "$exe" ]; then
    dotnet build "$p/$p.vbproj" -nologo -v q >/dev/null
  fi
done
if ! answers; then
  nohup setsid mono WebServer/bin/Debug/net48/WebServer.exe "$PWD/WebServer/notices.txt" \
    >WebServer/bin/server.log 2>&1 </dev/null &
  for i in $(seq 1 30); do answers && break; sleep 1; done
  answers || { echo "web stand-in did not start (see stubs/WebServer/bin/server.log)" >&2; exit 1; }
fi
