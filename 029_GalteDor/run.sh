#!/usr/bin/env bash
# Starts the admin site (029 GalteDor) on 127.0.0.1: PostgreSQL and the SQL Server stand-in, then
# fastcgi-mono-server4 hosting 029_GalteDor/src (the site root) and nginx in front of it.
#   bash 029_GalteDor/run.sh          start (idempotent); log in at http://127.0.0.1:${GALTEDOR_PORT:-8029}/frmLogin.aspx
#   bash 029_GalteDor/run.sh stop     stop the site (fastcgi-mono-server4 and nginx); the stand-in keeps running
# Environment: GALTEDOR_PORT (HTTP port, 8029), GALTEDOR_FCGI_PORT (9029),
# GALTEDOR_PREBUILT=1 (set by tests/GalteDor.Tests: 029 is built and the stand-in runs, as tests/run.sh starts it). The site reaches the stand-in through
# the Server setting in src/web.config (127.0.0.1, port 1433).
set -euo pipefail
cd "$(dirname "$0")/.."
ROOT=$(pwd)
RUN="$ROOT/.run/029"
SITE="$ROOT/029_GalteDor/src"
PORT=${GALTEDOR_PORT:-8029}
FCGI=${GALTEDOR_FCGI_PORT:-9029}

stop() {
  for f in nginx fastcgi xvfb; do
    if [ -f "$RUN/$f.pid" ]; then
      pid=$(cat "$RUN/$f.pid"); kill "$pid" 2>/dev/null || true
      for i in $(seq 1 20); do kill -0 "$pid" 2>/dev/null || break; sleep 0.5; done
      rm -f "$RUN/$f.pid"
    fi
  done
}
if [ "${1:-}" = "stop" ]; then stop; exit 0; fi

if [ "${GALTEDOR_PREBUILT:-}" != 1 ]; then
  bash stubs/SqlServer/start.sh
  # Mono's System.Data.Entity lacks its schema resources: the patched copy goes to a private GAC.
  dotnet build stubs/EntityFrameworkResources/EntityFrameworkResources.csproj -v q -nologo >/dev/null
  dotnet build 029_GalteDor/src/GalteDor.vbproj -v q -nologo >/dev/null
fi

# The licence activation stand-in (it always refuses), at the address src/TCMSoap.ini gives the site.
bash stubs/LicenseActivation/start.sh

stop
# The site loads its code from bin/ under the site root.
mkdir -p "$SITE/bin" "$SITE/App_Data/Temp" "$SITE/App_Data/Files" "$SITE/App_Data/BackUp" "$SITE/App_Data/Settings" \
  "$SITE/App_Data/ErrorLog" "$RUN/nginx"
cp "$SITE"/bin/Debug/*.dll "$SITE/bin/"

# The host runs from the site root, so the relative folders in web.config are under it.
export MONO_IOMAP=all
export MONO_GAC_PREFIX="$ROOT/.run/efgac"
# The project memo reads RTF through a WinForms RichTextBox, which Mono opens on an X display: a virtual one here.
if [ -z "${DISPLAY:-}" ]; then
  export DISPLAY=":${GALTEDOR_DISPLAY:-29}"
  nohup Xvfb "$DISPLAY" -nolisten tcp > "$RUN/xvfb.out" 2>&1 &
  echo $! > "$RUN/xvfb.pid"
fi
(cd "$SITE"
 nohup fastcgi-mono-server4 /applications=/:"$SITE" /socket=tcp:127.0.0.1:$FCGI /logfile="$RUN/fastcgi.log" \
   > "$RUN/fastcgi.out" 2>&1 &
 echo $! > "$RUN/fastcgi.pid")

cat > "$RUN/nginx/nginx.conf" <<CONF
worker_processes 1;
pid $RUN/nginx.pid;
error_log $RUN/nginx/error.log;
events { worker_connections 64; }
http {
  include /etc/nginx/mime.types;
  access_log $RUN/nginx/access.log;
  client_body_temp_path $RUN/nginx/body;
  fastcgi_temp_path $RUN/nginx/fastcgi;
  proxy_temp_path $RUN/nginx/proxy;
  uwsgi_temp_path $RUN/nginx/uwsgi;
  scgi_temp_path $RUN/nginx/scgi;
  server {
    listen 127.0.0.1:$PORT;
    root $SITE;
    index frmLogin.aspx;
    location / {
      include /etc/nginx/fastcgi_params;
      fastcgi_param PATH_INFO "";
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
      fastcgi_pass 127.0.0.1:$FCGI;
      # The first request compiles the resources and pages.
      fastcgi_read_timeout 600s;
    }
  }
}
CONF
nginx -c "$RUN/nginx/nginx.conf"

# One request at a time: the first one compiles the site.
for i in $(seq 1 30); do
  if curl -s -m 600 -o /dev/null -w '%{http_code}' "http://127.0.0.1:$PORT/frmLogin.aspx" | grep -q 200; then
    echo "Admin site: http://127.0.0.1:$PORT/frmLogin.aspx"; exit 0
  fi
  sleep 2
done
echo "The admin site did not answer; see $RUN/fastcgi.log and $RUN/nginx/error.log" >&2
exit 1
