#!/bin/bash
# Stand-in for Microsoft SQL Server: starts a private PostgreSQL cluster (under .run/pg) and the TDS
# stand-in (stubs/SqlServer, listening on 127.0.0.1:${SQLSTANDIN_PORT:-1433}), creates the sa login
# and the TCM database, and loads db/*.sql (T-SQL, GO-separated batches) in name order through the
# stand-in. Safe to run again: it starts only what is not running and loads db/ on every run.
set -euo pipefail
HERE="$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)"
REPO="$(cd "$HERE/../.." && pwd)"
RUN="$REPO/.run"
PGDATA="$RUN/pg/data"
PGSOCK="$RUN/pg/sock"
PGPORT="${SQLSTANDIN_PGPORT:-55432}"
PORT="${SQLSTANDIN_PORT:-1433}"
PGUSER_OS=pgstandin
SA_PASSWORD='StandIn#Dev1'
mkdir -p "$RUN/pg" "$PGSOCK"

PGBIN="$(ls -d /usr/lib/postgresql/*/bin 2>/dev/null | sort -V | tail -1)"
[ -x "$PGBIN/initdb" ] || { echo "PostgreSQL server binaries not found under /usr/lib/postgresql/*/bin" >&2; exit 1; }

# PostgreSQL refuses to run as root: the cluster belongs to a plain user.
as_pg() { if [ "$(id -u)" = 0 ]; then runuser -u "$PGUSER_OS" -- "$@"; else "$@"; fi; }
if [ "$(id -u)" = 0 ]; then
  id "$PGUSER_OS" >/dev/null 2>&1 || useradd --system --no-create-home --shell /usr/sbin/nologin "$PGUSER_OS"
  chown "$PGUSER_OS" "$RUN/pg" "$PGSOCK"
  chmod 755 "$RUN" "$RUN/pg" "$PGSOCK"
  DBA="$PGUSER_OS"
else
  DBA="$(id -un)"
fi

if [ ! -f "$PGDATA/PG_VERSION" ]; then
  as_pg "$PGBIN/initdb" -D "$PGDATA" -U "$DBA" -E UTF8 --locale=C.UTF-8 --auth-local=trust --auth-host=scram-sha-256 >"$RUN/pg/initdb.log"
  cat >"$PGDATA/pg_hba.conf" <<HBA
local all $DBA trust
local all all scram-sha-256
host all all 127.0.0.1/32 scram-sha-256
HBA
fi
if ! as_pg "$PGBIN/pg_ctl" -D "$PGDATA" status >/dev/null 2>&1; then
  as_pg "$PGBIN/pg_ctl" -D "$PGDATA" -l "$RUN/pg/postgres.log" -w \
    -o "-p $PGPORT -k $PGSOCK -c listen_addresses=127.0.0.1 -c password_encryption=scram-sha-256" start >/dev/null
fi
PSQL=("$PGBIN/psql" -h "$PGSOCK" -p "$PGPORT" -U "$DBA" -v ON_ERROR_STOP=1 -q -X)
# setup.sql goes into template1 (so new databases get it) and again into the existing databases.
for db in template1 $(as_pg "${PSQL[@]}" -d postgres -tAc "SELECT datname FROM pg_database WHERE datname NOT IN ('template0', 'template1', 'postgres')"); do
  as_pg "${PSQL[@]}" -d "$db" -1 -f "$HERE/setup.sql" >/dev/null 2>"$RUN/pg/setup.log" || { cat "$RUN/pg/setup.log" >&2; exit 1; }
done
# master is the database a login lands in without Initial Catalog.
if [ "$(as_pg "${PSQL[@]}" -d postgres -tAc "SELECT count(*) FROM pg_database WHERE datname = 'master'")" = 0 ]; then
  as_pg "${PSQL[@]}" -d postgres -c "CREATE DATABASE master" -c "COMMENT ON DATABASE master IS 'master'" \
    -c "ALTER DATABASE master SET search_path = dbo, sys, public"
fi
if [ "$(as_pg "${PSQL[@]}" -d postgres -tAc "SELECT count(*) FROM pg_roles WHERE rolname = 'sa'")" = 0 ]; then
  as_pg "${PSQL[@]}" -d postgres -c "CREATE ROLE sa LOGIN SUPERUSER PASSWORD '$SA_PASSWORD'"
fi

# The stand-in itself (built once; rebuilt when a source file is newer than the build).
OUT="$RUN/sqlstandin"
if [ ! -f "$OUT/SqlServerStandIn.dll" ] || [ -n "$(find "$HERE" -maxdepth 1 \( -name '*.cs' -o -name '*.csproj' -o -name '*.sql' \) -newer "$OUT/SqlServerStandIn.dll" -print -quit)" ]; then
  dotnet build "$HERE/SqlServerStandIn.csproj" -c Release -o "$OUT" -nologo -v q >"$RUN/sqlstandin-build.log" 2>&1 || { cat "$RUN/sqlstandin-build.log" >&2; exit 1; }
  if [ -f "$RUN/sqlstandin.pid" ] && kill -0 "$(cat "$RUN/sqlstandin.pid")" 2>/dev/null; then
    OLD="$(cat "$RUN/sqlstandin.pid")"; kill "$OLD"
    for _ in $(seq 1 50); do kill -0 "$OLD" 2>/dev/null || break; sleep 0.1; done
  fi
fi
listening() { (exec 3<>"/dev/tcp/127.0.0.1/$PORT") 2>/dev/null; }
if ! { [ -f "$RUN/sqlstandin.pid" ] && kill -0 "$(cat "$RUN/sqlstandin.pid")" 2>/dev/null; }; then
  SQLSTANDIN_PORT="$PORT" SQLSTANDIN_PG="Host=$PGSOCK;Port=$PGPORT;Username=$DBA" SQLSTANDIN_PGTCP="Host=127.0.0.1;Port=$PGPORT" \
    nohup dotnet "$OUT/SqlServerStandIn.dll" >>"$RUN/sqlstandin.log" 2>&1 &
  echo $! >"$RUN/sqlstandin.pid"
fi
for _ in $(seq 1 100); do listening && break; sleep 0.2; done
listening || { echo "SQL Server stand-in did not start; see $RUN/sqlstandin.log" >&2; tail -20 "$RUN/sqlstandin.log" >&2; exit 1; }

# CREATE DATABASE TCM and db/*.sql go through the stand-in (T-SQL in, PostgreSQL out).
LOADER="$RUN/sqlstandin-loader/SqlStandInLoader.exe"
if [ ! -f "$LOADER" ] || [ "$HERE/Loader/Loader.cs" -nt "$LOADER" ]; then
  dotnet build "$HERE/Loader/SqlStandInLoader.csproj" -o "$RUN/sqlstandin-loader" -nologo -v q >"$RUN/sqlstandin-loader-build.log" 2>&1 || { cat "$RUN/sqlstandin-loader-build.log" >&2; exit 1; }
fi
CS="Data Source=127.0.0.1,$PORT;Initial Catalog=master;User ID=sa;Password=$SA_PASSWORD"
mono "$LOADER" "$CS" --sql "IF DB_ID('TCM') IS NULL CREATE DATABASE TCM"
CS="Data Source=127.0.0.1,$PORT;Initial Catalog=TCM;User ID=sa;Password=$SA_PASSWORD"
shopt -s nullglob
FAILED=""
for f in "$REPO"/db/*.sql; do
  mono "$LOADER" "$CS" --file "$f" || FAILED="$FAILED $(basename "$f")"
done
# A schema file that does not load is reported; the stand-in stays up for everything else.
[ -z "$FAILED" ] || echo "WARNING: these db/ files did not load completely:$FAILED" >&2
echo "SQL Server stand-in listening on 127.0.0.1:$PORT (PostgreSQL on port $PGPORT, socket $PGSOCK)"
