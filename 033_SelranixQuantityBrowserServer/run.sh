#!/usr/bin/env bash
# Starts the QB server (033) on 127.0.0.1: PostgreSQL and the SQL Server stand-in, fastcgi-mono-server4 hosting
# the web application, and nginx in front of it.
#   bash 033_SelranixQuantityBrowserServer/run.sh        start (idempotent); the services answer on
#        http://127.0.0.1:${QBSERVER_PORT:-8033}/WS/Selranix-QuantityBrowser-Server-RIA-<Service>.svc
#   bash 033_SelranixQuantityBrowserServer/run.sh stop   stop the server (fastcgi-mono-server4 and nginx)
# Environment: QBSERVER_PORT (HTTP port, 8033), QBSERVER_FCGI_PORT (9033), SQLSTANDIN_PORT (1433),
# QBSERVER_PREBUILT=1 (set by tests/QBServer.Tests: 033 is built and the stand-in runs, as tests/run.sh starts it).
set -euo pipefail
cd "$(dirname "$0")/.."
ROOT=$(pwd)
RUN="$ROOT/.run/033"
PORT=${QBSERVER_PORT:-8033}
FCGI=${QBSERVER_FCGI_PORT:-9033}
SQLPORT=${SQLSTANDIN_PORT:-1433}

stop() {
  for f in nginx fastcgi; do
    if [ -f "$RUN/$f.pid" ]; then
      pid=$(cat "$RUN/$f.pid"); kill "$pid" 2>/dev/null || true
      for i in $(seq 1 20); do kill -0 "$pid" 2>/dev/null || break; sleep 0.5; done
      rm -f "$RUN/$f.pid"
    fi
  done
}
if [ "${1:-}" = "stop" ]; then stop; exit 0; fi

if [ "${QBSERVER_PREBUILT:-}" != 1 ]; then
  bash stubs/SqlServer/start.sh
  # EF4 on Mono needs the schema resources that Debian's build leaves out (written to .run/efgac).
  dotnet build stubs/EntityFrameworkResources/EntityFrameworkResources.csproj -v q -nologo >/dev/null
  dotnet build 033_SelranixQuantityBrowserServer/src/SelranixQuantityBrowserServer.vbproj -v q -nologo >/dev/null
  # The file writers offered as add-ons.
  dotnet build 002_JydacomWriter/src/JydacomWriter.vbproj -v q -nologo >/dev/null
  dotnet build 015_ProcurementPackageWriter/src/ProcurementPackageWriter.csproj -v q -nologo >/dev/null
fi

stop
rm -rf "$RUN/app"
mkdir -p "$RUN/app/bin" "$RUN/nginx"
cp -r 033_SelranixQuantityBrowserServer/web/. "$RUN/app/"
cp 033_SelranixQuantityBrowserServer/src/bin/Debug/*.dll "$RUN/app/bin/"
mkdir -p "$RUN/app/App_Data/ErrorLog" "$RUN/app/App_Data/DebugLog" "$RUN/app/App_Data/Temp" "$RUN/app/App_Data/Mail" \
         "$RUN/app/Reports" "$RUN/app/AddOns"
# The report lists and layouts (ReportDir), and the file writers offered as add-ons (AddOnDir) where built.
if [ -d 033_SelranixQuantityBrowserServer/src/Reports ]; then cp -r 033_SelranixQuantityBrowserServer/src/Reports/. "$RUN/app/Reports/"; fi
for w in 002_JydacomWriter/src/bin/Debug/JydacomWriter.dll 015_ProcurementPackageWriter/src/bin/Debug/ProcurementPackageWriter.dll; do
  if [ -f "$w" ]; then cp "$w" "$RUN/app/AddOns/"; fi
done
# The folders in web.config are the app folder's; a stand-in port other than 1433 goes after a comma, as SqlClient reads it.
SERVER=127.0.0.1; [ "$SQLPORT" != 1433 ] && SERVER="127.0.0.1,$SQLPORT"
sed -i -e "s|@APP@|$RUN/app|g" -e "s|Data Source=127.0.0.1;|Data Source=$SERVER;|g" "$RUN/app/web.config"
sed -i -e "s|Data Source=127.0.0.1;|Data Source=$SERVER;|g" "$RUN/app/App_Data/"CustomerSettings*.SBX

export MONO_IOMAP=all MONO_GAC_PREFIX="$ROOT/.run/efgac"
nohup fastcgi-mono-server4 /applications=/:"$RUN/app" /socket=tcp:127.0.0.1:$FCGI /logfile="$RUN/fastcgi.log" \
  > "$RUN/fastcgi.out" 2>&1 &
echo $! > "$RUN/fastcgi.pid"

cat > "$RUN/nginx/nginx.conf" <<CONF
worker_processes 1;
pid $RUN/nginx.pid;
error_log $RUN/nginx/error.log;
events { worker_connections 64; }
http {
  access_log $RUN/nginx/access.log;
  client_body_temp_path $RUN/nginx/body;
  fastcgi_temp_path $RUN/nginx/fastcgi;
  proxy_temp_path $RUN/nginx/proxy;
  uwsgi_temp_path $RUN/nginx/uwsgi;
  scgi_temp_path $RUN/nginx/scgi;
  client_max_body_size 50m;
  server {
    listen 127.0.0.1:$PORT;
    root $RUN/app;
    location / {
      include /etc/nginx/fastcgi_params;
      fastcgi_param PATH_INFO "";
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
      fastcgi_pass 127.0.0.1:$FCGI;
    }
  }
}
CONF
nginx -c "$RUN/nginx/nginx.conf"

URL="http://127.0.0.1:$PORT/WS/Selranix-QuantityBrowser-Server-RIA-QBAuthentication.svc"
for i in $(seq 1 60); do
  # Any answer of the module (a fault for the missing session counts) shows the server is up.
  if curl -s -o /dev/null -w '%{http_code}' "$URL/KillSession?vSessionID=none" | grep -qE '200|500'; then
    echo "QB server: http://127.0.0.1:$PORT/WS/"; exit 0
  fi
  sleep 1
done
echo "QB server did not answer; see $RUN/fastcgi.log and $RUN/nginx/error.log" >&2
exit 1
