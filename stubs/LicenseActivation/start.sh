#!/usr/bin/env bash
# Stand-in for the licence activation web service: it always refuses.
# Builds this folder's service and serves it at http://127.0.0.1:8129/WS/ilinkprojectactivate.asmx
# (fastcgi-mono-server4 on 127.0.0.1:9129 with this folder as the application root, nginx in front), the address
# 029_GalteDor/src/TCMSoap.ini gives the admin site. Idempotent; stop with stop.sh.
set -euo pipefail
cd "$(dirname "$0")"
HERE=$(pwd)
RUN="$HERE/../../.run/licence"
PORT=8129
FCGI=9129
URL="http://127.0.0.1:$PORT/WS/ilinkprojectactivate.asmx"

answers() { [ "$(curl -s -m 300 -o /dev/null -w '%{http_code}' "$URL?wsdl")" = 200 ]; }
if answers; then exit 0; fi

dotnet build LicenseActivation.csproj -v q -nologo >/dev/null
bash stop.sh
mkdir -p "$RUN/nginx"
nohup fastcgi-mono-server4 /applications=/:"$HERE" /socket=tcp:127.0.0.1:$FCGI /logfile="$RUN/fastcgi.log" \
  > "$RUN/fastcgi.out" 2>&1 &
echo $! > "$RUN/fastcgi.pid"

cat > "$RUN/nginx/nginx.conf" <<CONF
worker_processes 1;
pid $RUN/nginx.pid;
error_log $RUN/nginx/error.log;
events { worker_connections 16; }
http {
  access_log $RUN/nginx/access.log;
  client_body_temp_path $RUN/nginx/body;
  fastcgi_temp_path $RUN/nginx/fastcgi;
  proxy_temp_path $RUN/nginx/proxy;
  uwsgi_temp_path $RUN/nginx/uwsgi;
  scgi_temp_path $RUN/nginx/scgi;
  server {
    listen 127.0.0.1:$PORT;
    root $HERE;
    location / {
      include /etc/nginx/fastcgi_params;
      fastcgi_param PATH_INFO "";
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
      fastcgi_pass 127.0.0.1:$FCGI;
      fastcgi_read_timeout 300s;
    }
  }
}
CONF
nginx -c "$RUN/nginx/nginx.conf"

for i in $(seq 1 30); do
  if answers; then echo "Licence activation stand-in: $URL"; exit 0; fi
  sleep 1
done
echo "The licence activation stand-in did not answer; see $RUN/fastcgi.log and $RUN/nginx/error.log" >&2
exit 1
