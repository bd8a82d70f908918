#!/usr/bin/env bash
# Builds the sample site and serves it on 127.0.0.1:$PORT (8080 by default) until stopped:
# nginx hands every request to fastcgi-mono-server4, which runs the site from 002_Demo/src.
set -eu
cd "$(dirname "$0")"
PORT=${PORT:-8080}
FASTCGI_PORT=${FASTCGI_PORT:-$((PORT + 1))}
web=$PWD/002_Demo/src

dotnet build "$web/App.vbproj" -nologo -v q
dotnet build "$web/ajaxsample/ajaxsample.csproj" -nologo -v q

run=$(mktemp -d)
cat > "$run/nginx.conf" <<CONF
worker_processes 1;
pid $run/nginx.pid;
error_log $run/error.log;
events { worker_connections 64; }
http {
  access_log off;
  client_body_temp_path $run/body;
  fastcgi_temp_path $run/fastcgi;
  proxy_temp_path $run/proxy;
  uwsgi_temp_path $run/uwsgi;
  scgi_temp_path $run/scgi;
  server {
    listen 127.0.0.1:$PORT;
    root $web;
    location / {
      include /etc/nginx/fastcgi_params;
      fastcgi_param PATH_INFO "";
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
      fastcgi_pass 127.0.0.1:$FASTCGI_PORT;
    }
  }
}
CONF

trap 'kill $(jobs -p) 2>/dev/null; rm -rf "$run"' EXIT
trap 'exit 0' INT TERM
fastcgi-mono-server4 /applications=/:"$web" /socket=tcp:127.0.0.1:"$FASTCGI_PORT" &
nginx -c "$run/nginx.conf" -p "$run" -g 'daemon off;' &
echo "Serving http://127.0.0.1:$PORT/Demo/Default.aspx and http://127.0.0.1:$PORT/ajaxsample/demo/AjaxControls/index.aspx"
wait
