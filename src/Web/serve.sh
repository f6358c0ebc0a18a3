#!/usr/bin/env bash
# Serves the site on 127.0.0.1: Mono's FastCGI server runs the ASP.NET application and nginx
# hands it the requests.
#   bash src/Web/serve.sh [PORT [SITE]]     (defaults: 8080 and this folder)
# Runs until stopped (Ctrl+C or SIGTERM), then stops both servers.
set -euo pipefail
port="${1:-8080}"
site=$(cd "${2:-$(dirname "$0")}" && pwd)
run=$(mktemp -d)
fastcgi_port=$((port + 1))
export TMPDIR="$run"
mkdir -p "$run/nginx"
cat > "$run/nginx.conf" <<CONF
daemon off;
pid $run/nginx.pid;
error_log $run/nginx-error.log;
events {}
http {
    access_log off;
    client_body_temp_path $run/nginx/body;
    fastcgi_temp_path $run/nginx/fastcgi;
    proxy_temp_path $run/nginx/proxy;
    uwsgi_temp_path $run/nginx/uwsgi;
    scgi_temp_path $run/nginx/scgi;
    server {
        listen 127.0.0.1:$port;
        root $site;
        location / {
            fastcgi_pass 127.0.0.1:$fastcgi_port;
            include /etc/nginx/fastcgi_params;
            fastcgi_param PATH_INFO "";
            fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
            fastcgi_index Default.aspx;
        }
    }
}
CONF
fastcgi-mono-server4 /applications=/:"$site" /socket=tcp:127.0.0.1:"$fastcgi_port" &
fastcgi=$!
nginx -c "$run/nginx.conf" &
web=$!
trap 'kill $fastcgi $web 2>/dev/null; wait; rm -rf "$run"' EXIT
trap 'exit 0' INT TERM
wait
