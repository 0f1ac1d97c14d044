#!/usr/bin/env bash
# Installs what the dialog needs, creates its database, builds it, and serves it on 127.0.0.1:$PORT
# (8080 by default) through nginx and fastcgi-mono-server4. Logs and pid files go to .run/.
# ./start.sh stop stops them all again.
set -eu
cd "$(dirname "$0")"
port=${PORT:-8080}
fastcgi_port=${FASTCGI_PORT:-9080}
site=$PWD/src
run=$PWD/.run
mkdir -p "$run"
cluster() { pg_lsclusters -h | head -n 1 | awk '{print $1 " " $2}'; }
if [ "${1:-}" = stop ]; then
  kill $(cat "$run/nginx.pid" "$run/fastcgi.pid" 2>/dev/null) 2>/dev/null || true
  pg_ctlcluster $(cluster) stop
  exit 0
fi

missing=""
for package in postgresql nginx mono-fastcgi-server4 libmono-system-web-extensions4.0-cil; do
  dpkg -s "$package" >/dev/null 2>&1 || missing="$missing $package"
done
if [ -n "$missing" ]; then
  (apt-get update -q && DEBIAN_FRONTEND=noninteractive apt-get install -y -q $missing) >"$run/apt.log" 2>&1
fi

pg_ctlcluster $(cluster) start 2>/dev/null || true
as_postgres() { runuser -u postgres -- psql -qtAc "$1"; }
[ -n "$(as_postgres "SELECT 1 FROM pg_roles WHERE rolname = 'pharmacystore'")" ] ||
  as_postgres "CREATE ROLE pharmacystore LOGIN PASSWORD 'pharmacystore'"
[ -n "$(as_postgres "SELECT 1 FROM pg_database WHERE datname = 'pharmacystore'")" ] ||
  as_postgres "CREATE DATABASE pharmacystore OWNER pharmacystore"
PGPASSWORD=pharmacystore PGOPTIONS=--client-min-messages=warning psql -q -h 127.0.0.1 -U pharmacystore -d pharmacystore -f src/App_Data/schema.sql

dotnet build src/App.vbproj >"$run/build.log" 2>&1 || { cat "$run/build.log"; exit 1; }

PATH=$site/stubs:$PATH MONO_IOMAP=all nohup fastcgi-mono-server4 /applications=/:$site/ \
  /socket=tcp:127.0.0.1:$fastcgi_port >"$run/fastcgi.log" 2>&1 &
echo $! >"$run/fastcgi.pid"
cat >"$run/nginx.conf" <<CONF
daemon off;
pid $run/nginx.pid;
error_log $run/nginx-error.log;
events {}
http {
  access_log $run/nginx-access.log;
  include /etc/nginx/mime.types;
  server {
    listen 127.0.0.1:$port;
    location / {
      include /etc/nginx/fastcgi_params;
      fastcgi_param SCRIPT_FILENAME $site\$fastcgi_script_name;
      fastcgi_pass 127.0.0.1:$fastcgi_port;
    }
  }
}
CONF
nohup nginx -e "$run/nginx-error.log" -c "$run/nginx.conf" >"$run/nginx.log" 2>&1 &

attempts=0
until curl -sf -o /dev/null "http://127.0.0.1:$port/stubs/SignIn.aspx"; do
  attempts=$((attempts + 1))
  [ $attempts -lt 60 ] || { echo "The site did not answer: see the logs in .run/"; exit 1; }
  sleep 2
done
echo "Sign-in: http://127.0.0.1:$port/stubs/SignIn.aspx"
echo "Dialog:  http://127.0.0.1:$port/PharmacyStore/POpreparationHocbillYes.aspx"
