#!/usr/bin/env bash
# Starts the EVLALIA SOAP service (030) on 127.0.0.1: the SQL Server stand-in (and its PostgreSQL),
# fastcgi-mono-server4 hosting the service, and nginx in front of it.
#   bash 030_EVLALIA/run.sh          start (idempotent); the service answers on http://127.0.0.1:${EVLALIA_PORT:-8030}/drarovoXML.asmx
#   bash 030_EVLALIA/run.sh stop     stop the service (fastcgi-mono-server4 and nginx); the stand-in keeps running
# Environment: EVLALIA_PORT (HTTP port, 8030), EVLALIA_FCGI_PORT (9030), SQLSTANDIN_PORT (1433).
set -euo pipefail
cd "$(dirname "$0")/.."
ROOT=$(pwd)
RUN="$ROOT/.run/030"
PORT=${EVLALIA_PORT:-8030}
FCGI=${EVLALIA_FCGI_PORT:-9030}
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

bash stubs/SqlServer/start.sh
dotnet build 030_EVLALIA/src/EVLALIA.vbproj -v q -nologo >/dev/null

stop
mkdir -p "$RUN/app/bin" "$RUN/nginx"
cp 030_EVLALIA/web/*.asmx 030_EVLALIA/web/web.config "$RUN/app/"
cp 030_EVLALIA/src/bin/Debug/*.dll "$RUN/app/bin/"
# The INI names this machine's stand-in: a port other than 1433 goes after a comma, as SqlClient reads it.
SERVER=127.0.0.1; [ "$SQLPORT" != 1433 ] && SERVER="127.0.0.1,$SQLPORT"
sed "s|<Server>127.0.0.1</Server>|<Server>$SERVER</Server>|" 030_EVLALIA/web/EVLALIA.ini.xml > "$RUN/app/EVLALIA.ini.xml"
sed -i -e "s|Data Source=127.0.0.1;|Data Source=$SERVER;|" -e "s|value=\"evlalia.log\"|value=\"$RUN/evlalia.log\"|" "$RUN/app/web.config"

# EF4 reads its schema resources from the patched System.Data.Entity (stubs/EntityFrameworkResources).
[ -d .run/efgac ] || dotnet build stubs/EntityFrameworkResources/EntityFrameworkResources.csproj -v q -nologo >/dev/null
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

for i in $(seq 1 60); do
  if curl -s -o /dev/null -w '%{http_code}' "http://127.0.0.1:$PORT/drarovoXML.asmx?wsdl" | grep -q 200; then
    echo "EVLALIA service: http://127.0.0.1:$PORT/drarovoXML.asmx"; exit 0
  fi
  sleep 1
done
echo "EVLALIA service did not answer; see $RUN/fastcgi.log and $RUN/nginx/error.log" >&2
exit 1
