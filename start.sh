#!/bin/bash
# Builds the site, starts PostgreSQL with the database of the SqlServer page (web.config's
# ViewStateDatabase), and serves the site at http://127.0.0.1:8080/: fastcgi-mono-server4 behind nginx.
set -e
cd "$(dirname "$0")"
dotnet build src/ViewStateStorageExamples.vbproj
service postgresql start
admin() { (cd / && runuser -u postgres -- psql -qtAc "$1"); }
[ "$(admin "SELECT 1 FROM pg_roles WHERE rolname = 'viewstate'")" = 1 ] || admin "CREATE ROLE viewstate LOGIN PASSWORD 'viewstate'"
[ "$(admin "SELECT 1 FROM pg_database WHERE datname = 'viewstate'")" = 1 ] || admin "CREATE DATABASE viewstate OWNER viewstate"
PGPASSWORD=viewstate psql -q -h 127.0.0.1 -U viewstate -d viewstate -f src/App_Data/ViewState.sql
run=/tmp/viewstatestorageexamples
mkdir -p $run
pkill -f "fastcgi-mono-server4.*127.0.0.1:9000" || true
[ -f $run/nginx.pid ] && kill "$(cat $run/nginx.pid)" 2>/dev/null || true
sleep 1
cat > $run/nginx.conf <<EOF
pid $run/nginx.pid;
error_log $run/nginx.log;
events {}
http {
  access_log off;
  server {
    listen 127.0.0.1:8080;
    root $PWD/src;
    location / {
      fastcgi_pass 127.0.0.1:9000;
      include /etc/nginx/fastcgi_params;
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
      fastcgi_param PATH_INFO "";
    }
  }
}
EOF
nginx -c $run/nginx.conf
setsid fastcgi-mono-server4 --applications=/:$PWD/src --socket=tcp:127.0.0.1:9000 > $run/mono.log 2>&1 < /dev/null &
for i in $(seq 90); do
  curl -sf -o /dev/null http://127.0.0.1:8080/ && exit 0
  sleep 1
done
echo "the site did not start: see $run/mono.log and $run/nginx.log" >&2
exit 1
