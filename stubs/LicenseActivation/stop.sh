#!/usr/bin/env bash
# Stops the licence activation stand-in started by start.sh (its nginx and fastcgi-mono-server4).
cd "$(dirname "$0")"
RUN="$(pwd)/../../.run/licence"
for f in nginx fastcgi; do
  if [ -f "$RUN/$f.pid" ]; then
    pid=$(cat "$RUN/$f.pid"); kill "$pid" 2>/dev/null || true
    for i in $(seq 1 20); do kill -0 "$pid" 2>/dev/null || break; sleep 0.5; done
    rm -f "$RUN/$f.pid"
  fi
done
