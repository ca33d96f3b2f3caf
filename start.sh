#!/bin/bash
# Builds the page, starts MariaDB with its database, and Mono's ASP.NET host behind nginx on 127.0.0.1:8080.
set -e
cd "$(dirname "$0")"
dotnet build src/App.vbproj
service mariadb start
mysql -e "CREATE USER IF NOT EXISTS pos@'127.0.0.1' IDENTIFIED BY 'pos'; GRANT ALL ON pos.* TO pos@'127.0.0.1'"
mysql -e "USE pos" 2>/dev/null || { mysql -e "CREATE DATABASE pos"; cat db/schema.sql db/sample.sql | mysql pos; }
pkill -f fastcgi-mono-server4 || true
MONO_IOMAP=all nohup fastcgi-mono-server4 /applications=/:"$PWD/src" /socket=tcp:127.0.0.1:9000 > /tmp/page-host.log 2>&1 &
cat > /tmp/page-nginx.conf <<CONF
pid /tmp/page-nginx.pid;
events {}
http { server {
    listen 127.0.0.1:8080;
    root $PWD/src;
    location / {
        include /etc/nginx/fastcgi_params;
        fastcgi_param PATH_INFO "";
        fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
        fastcgi_pass 127.0.0.1:9000;
    }
} }
CONF
nginx -c /tmp/page-nginx.conf -s stop 2>/dev/null || true
nginx -c /tmp/page-nginx.conf
for i in $(seq 60); do
    curl -sf -o /dev/null http://127.0.0.1:8080/MaterialInSockForTransfer.aspx && exit 0
    sleep 2
done
echo "the page did not answer" >&2; exit 1
