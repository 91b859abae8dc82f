#!/bin/bash
# Builds the site and serves it on http://127.0.0.1:8080/ : PostgreSQL, Mono's FastCGI server, nginx.
set -e
cd "$(dirname "$0")"
root=$(pwd)
run=/tmp/polst
packages="mono-devel mono-fastcgi-server4 nginx-light postgresql curl"
if ! dpkg -s $packages >/dev/null 2>&1; then
    apt-get update -q
    DEBIAN_FRONTEND=noninteractive apt-get install -y -q $packages
fi
dotnet build src/App.vbproj -nologo -v quiet

service postgresql start
as_postgres() { su postgres -c "psql -q -tA -c \"$1\""; }
[ "$(as_postgres "SELECT 1 FROM pg_roles WHERE rolname = 'polst'")" = 1 ] || as_postgres "CREATE ROLE polst LOGIN PASSWORD 'polst'"
[ "$(as_postgres "SELECT 1 FROM pg_database WHERE datname = 'polst'")" = 1 ] || as_postgres "CREATE DATABASE polst OWNER polst"
PGPASSWORD=polst PGOPTIONS=--client-min-messages=warning psql -q -h 127.0.0.1 -U polst -d polst -v ON_ERROR_STOP=1 -f src/App_Data/schema.sql

# Stops the servers that an earlier start left running.
mkdir -p $run /tmp/polst-mail
for pid in $run/*.pid; do
    [ -f "$pid" ] && kill "$(cat "$pid")" 2>/dev/null || true
done
sleep 1

# Mono compiles the VB page markup with vbnc: stubs/ holds its stand-in.
PATH="$root/stubs:$PATH" MONO_IOMAP=all setsid fastcgi-mono-server4 /applications=/:"$root/src" /socket=tcp:127.0.0.1:9000 \
    >$run/fastcgi.log 2>&1 </dev/null &
echo $! >$run/fastcgi.pid
cat >$run/nginx.conf <<CONF
pid $run/nginx.pid;
error_log $run/nginx-error.log;
events {}
http {
    access_log off;
    server {
        listen 127.0.0.1:8080;
        root $root/src;
        location / {
            include /etc/nginx/fastcgi_params;
            fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
            fastcgi_param PATH_INFO "";
            fastcgi_pass 127.0.0.1:9000;
        }
    }
}
CONF
nginx -c $run/nginx.conf

for i in $(seq 180); do
    if curl -sf -o /dev/null http://127.0.0.1:8080/Login.aspx; then
        echo "The site is at http://127.0.0.1:8080/ (sign in as admin, password Admin#2026)"
        exit 0
    fi
    sleep 1
done
echo "The site did not answer; see $run/fastcgi.log" >&2
exit 1
