#!/usr/bin/env bash
# ./site.sh start   installs what the site needs, builds it, sets up MariaDB and serves the page
#                   on http://localhost:$PORT (8080 by default).
# ./site.sh test    the same, then runs the tests against it.
set -euo pipefail
cd "$(dirname "$0")"
PORT=${PORT:-8080}
FASTCGI_PORT=${FASTCGI_PORT:-9000}
packages="mono-complete mono-fastcgi-server4 nginx-light mariadb-server binutils-mingw-w64-x86-64"
if ! dpkg -s $packages >/dev/null 2>&1; then
    apt-get update -qq
    DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $packages
fi
(cd src && npm install --no-audit --no-fund --silent)
dotnet build stubs/Login.vbproj -nologo -v q
dotnet build src/App.vbproj -nologo -v q
[ "${1:-}" = test ] && dotnet build tests/Tests.vbproj -nologo -v q
service mariadb start
mysql < src/App_Data/Schema.sql

mkdir -p .run/tmp
pkill -f fastcgi-mono-server4 || true
[ -f .run/nginx.pid ] && nginx -p "$PWD/.run" -c nginx.conf -s stop || true
nohup fastcgi-mono-server4 /applications=/:"$PWD/src" /socket=tcp:127.0.0.1:$FASTCGI_PORT > .run/fastcgi.log 2>&1 &
cat > .run/nginx.conf <<CONF
pid nginx.pid;
error_log error.log;
events {}
http {
    access_log off;
    client_body_temp_path tmp;
    fastcgi_temp_path tmp;
    server {
        listen 127.0.0.1:$PORT;
        root $PWD/src;
        location / {
            include /etc/nginx/fastcgi_params;
            fastcgi_param PATH_INFO "";
            fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
            fastcgi_pass 127.0.0.1:$FASTCGI_PORT;
        }
    }
}
CONF
nginx -p "$PWD/.run" -c nginx.conf
for i in $(seq 60); do
    curl -sf -o /dev/null "http://localhost:$PORT/Login.aspx" && break
    sleep 1
done
echo "Sign in: http://localhost:$PORT/Login.aspx?UserID=demo"
echo "Page:    http://localhost:$PORT/EMR/PatientSinglePageView.aspx?pt_no=P100&ToolType=5"
if [ "${1:-}" = test ]; then
    PORT=$PORT dotnet test tests/Tests.vbproj --no-build
fi
