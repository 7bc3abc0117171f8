#!/usr/bin/env bash
# Serves $SITE (src) on 127.0.0.1:$PORT (8080).
set -e
cd "$(dirname "$0")"
PORT=${PORT:-8080} SITE=${SITE:-$PWD/src} tmp=$(mktemp -d)
which mono fastcgi-mono-server4 nginx >/dev/null || { apt-get update && apt-get install -y mono-complete mono-fastcgi-server4 nginx-light; }
dotnet build src/App.vbproj
echo "user root; daemon off; pid $tmp/pid; events {} http { server { listen 127.0.0.1:$PORT; root $SITE; location / {
include /etc/nginx/fastcgi_params; fastcgi_param PATH_INFO \"\"; fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
fastcgi_pass 127.0.0.1:$((PORT + 1)); } } }" > $tmp/nginx.conf
fastcgi-mono-server4 /applications=/:$SITE /socket=tcp:127.0.0.1:$((PORT + 1)) &
fastcgi=$!
nginx -c $tmp/nginx.conf &
trap "kill $fastcgi \$!; wait; rm -r $tmp" EXIT
wait
