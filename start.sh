#!/bin/bash
# Builds the site and serves it on 127.0.0.1:$PORT (8080 unless set), with
# fastcgi-mono-server4 on $FASTCGI_PORT (9000 unless set) behind nginx; stopping it ends both.
cd "$(dirname "$0")"
dotnet build src/App.vbproj || exit 1
PORT=${PORT:-8080} FASTCGI_PORT=${FASTCGI_PORT:-9000} RUN=$(mktemp -d)
cat > $RUN/nginx.conf <<CONF
daemon off; pid $RUN/nginx.pid; error_log $RUN/error.log;
events {}
http { access_log off; server { listen 127.0.0.1:$PORT; root $PWD/site; location / {
  fastcgi_pass 127.0.0.1:$FASTCGI_PORT; include /etc/nginx/fastcgi_params; fastcgi_param PATH_INFO "";
  fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name; } } }
CONF
trap 'kill $(jobs -p) 2>/dev/null' EXIT
fastcgi-mono-server4 /applications=/:$PWD/site /socket=tcp:127.0.0.1:$FASTCGI_PORT &
nginx -c $RUN/nginx.conf -p $RUN &
wait
