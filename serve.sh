#!/usr/bin/env bash
# Builds the site, then serves it on 127.0.0.1:PORT (8080 if no port is given) with
# fastcgi-mono-server4 behind nginx, on PORT+1 for FastCGI. Ctrl-C stops both servers.
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
port=${1:-8080}
fcgi_port=$((port + 1))
dotnet build "$here/src/App.vbproj" -nologo -v quiet
dotnet build "$here/stubs/SignIn/SignIn.vbproj" -nologo -v quiet
run=$(mktemp -d)
cat > "$run/nginx.conf" <<CONF
daemon off;
pid $run/nginx.pid;
error_log $run/error.log;
events {}
http {
    access_log off;
    client_body_temp_path $run/body;
    fastcgi_temp_path $run/fastcgi;
    server {
        listen 127.0.0.1:$port;
        root $here/site;
        location / {
            fastcgi_pass 127.0.0.1:$fcgi_port;
            include /etc/nginx/fastcgi_params;
            fastcgi_param PATH_INFO "";
            fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
        }
    }
}
CONF
trap 'kill $(jobs -p) 2>/dev/null; wait; rm -rf "$run"' EXIT
fastcgi-mono-server4 /applications=/:"$here/site/" /socket=tcp:127.0.0.1:$fcgi_port &
nginx -e "$run/error.log" -c "$run/nginx.conf" &
echo "Open http://127.0.0.1:$port/SignIn.axd?UserName=jsmith&UserRealName=john%20smith&Designation=cashier"
wait
