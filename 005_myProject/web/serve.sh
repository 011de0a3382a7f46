#!/bin/bash
# Serves a built 005 web app folder on http://127.0.0.1:PORT: nginx in front, Debian's
# fastcgi-mono-server4 behind it on a socket (xsp4 does not start on Debian's Mono 6.8).
# Usage: 005_myProject/web/serve.sh APPDIR PORT     (apt: nginx mono-fastcgi-server4)
# Runs until stopped (Ctrl-C or SIGTERM), then stops both servers.
set -e
app=$(cd "$1" && pwd)
port=${2:-8080}
run=$(mktemp -d)
mkdir -p "$app/App_Data"
cat > "$run/nginx.conf" <<CONF
daemon off;
user $(id -un);
pid $run/nginx.pid;
error_log $run/error.log;
events {}
http {
    access_log off;
    client_body_temp_path $run/body;
    fastcgi_temp_path $run/fastcgi;
    proxy_temp_path $run/proxy;
    uwsgi_temp_path $run/uwsgi;
    scgi_temp_path $run/scgi;
    server {
        listen 127.0.0.1:$port;
        root $app;
        location / {
            include /etc/nginx/fastcgi_params;
            fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
            fastcgi_param PATH_INFO "";
            fastcgi_pass unix:$run/mono.sock;
        }
    }
}
CONF
fastcgi-mono-server4 --applications=/:"$app" --socket=unix:"$run/mono.sock" &
mono=$!
nginx -c "$run/nginx.conf" 2>>"$run/error.log" &
web=$!
trap 'kill $web $mono 2>/dev/null; wait; rm -rf "$run"' EXIT
trap 'exit 0' INT TERM
echo "serving $app on http://127.0.0.1:$port/"
wait
