#!/bin/bash
# Builds the site and serves src/ on http://127.0.0.1:$PORT (8080 by default): nginx hands each
# request to fastcgi-mono-server4 on 127.0.0.1:$FASTCGI_PORT (9080 by default).
# Given a command, it runs that command once the page answers, then stops the site.
set -e
cd "$(dirname "$0")"
export PORT=${PORT:-8080} FASTCGI_PORT=${FASTCGI_PORT:-9080}
dotnet build src/WebApplication1.vbproj
run=$(mktemp -d)
cat > "$run/nginx.conf" <<CONF
daemon off;
pid $run/nginx.pid;
error_log $run/error.log;
events {}
http {
    access_log off;
    server {
        listen 127.0.0.1:$PORT;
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
fastcgi-mono-server4 /applications=/:"$PWD/src" /socket=tcp:127.0.0.1:$FASTCGI_PORT &
nginx -p "$run" -c "$run/nginx.conf" &
echo "serving http://127.0.0.1:$PORT/WebForm1.aspx"
[ $# -eq 0 ] && { wait; exit; }
for i in $(seq 60); do curl -sf -o /dev/null "http://127.0.0.1:$PORT/WebForm1.aspx" && break; sleep 1; done
"$@"
