#!/bin/bash
# Builds the site, creates its database where missing, and serves it with nginx and
# fastcgi-mono-server4 on 127.0.0.1:${PORT:-8080} until stopped.
set -e
cd "$(dirname "$0")"
PORT=${PORT:-8080}
dotnet build src -nologo -v q
pg() { runuser -u postgres -- psql -qtA -c "$1"; }
[ "$(pg "SELECT 1 FROM pg_roles WHERE rolname = 'northwind'")" ] || pg "CREATE ROLE northwind LOGIN PASSWORD 'northwind'"
[ "$(pg "SELECT 1 FROM pg_database WHERE datname = 'northwind'")" ] || pg "CREATE DATABASE northwind OWNER northwind"
PGPASSWORD=northwind PGOPTIONS=--client-min-messages=warning psql -q -h 127.0.0.1 -U northwind -d northwind -v ON_ERROR_STOP=1 -f src/App_Data/Northwind.sql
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
        root $PWD/src;
        location / {
            include /etc/nginx/fastcgi_params;
            fastcgi_param PATH_INFO "";
            fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
            fastcgi_pass 127.0.0.1:$((PORT + 1));
        }
    }
}
CONF
nginx -c "$run/nginx.conf" &
trap "kill $!" EXIT
MONO_IOMAP=all fastcgi-mono-server4 /applications=/:"$PWD/src" /socket=tcp:127.0.0.1:$((PORT + 1))
