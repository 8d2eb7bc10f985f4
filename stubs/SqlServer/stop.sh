#!/bin/bash
# Stand-in for Microsoft SQL Server: stops the TDS stand-in and its private PostgreSQL cluster.
HERE="$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)"
RUN="$(cd "$HERE/../.." && pwd)/.run"
if [ -f "$RUN/sqlstandin.pid" ]; then kill "$(cat "$RUN/sqlstandin.pid")" 2>/dev/null || true; rm -f "$RUN/sqlstandin.pid"; fi
PGBIN="$(ls -d /usr/lib/postgresql/*/bin 2>/dev/null | sort -V | tail -1)"
if [ -f "$RUN/pg/data/PG_VERSION" ]; then
  if [ "$(id -u)" = 0 ]; then runuser -u pgstandin -- "$PGBIN/pg_ctl" -D "$RUN/pg/data" -m fast stop || true
  else "$PGBIN/pg_ctl" -D "$RUN/pg/data" -m fast stop || true; fi
fi
