#!/usr/bin/env bash
# Serves the Theatre site on 127.0.0.1: MariaDB with a data folder of its own and the schema
# loaded, the build, fastcgi-mono-server4 behind nginx, and the sign-in stand-in from stubs/.
#   ./run.sh        serves http://127.0.0.1:$SITE_PORT/Theatre/TheatreDashboard.aspx until Ctrl-C
#   ./run.sh test   runs the tests against a new, empty database and stops what it started
# Ports: SITE_PORT (8080) and FASTCGI_PORT (9000); the database's comes from src/Web.config.
set -euo pipefail
cd "$(dirname "$0")"
root=$PWD
mode=${1:-start}
site_port=${SITE_PORT:-8080}
fastcgi_port=${FASTCGI_PORT:-9000}
setting() { sed -n "s/.*[\";]$1=\([^;\"]*\).*/\1/p" src/Web.config; }
db_port=$(setting Port) db_name=$(setting Database) db_user=$(setting 'User ID') db_password=$(setting Password)
run=$root/.run/$mode
[ "$mode" = test ] && rm -rf "$run"
mkdir -p "$run/tmp"
export MONO_IOMAP=all
pids=()
stop() { [ ${#pids[@]} -eq 0 ] || kill "${pids[@]}" 2>/dev/null; wait; }
trap stop EXIT

dotnet build src/App.vbproj -nologo -v q
dotnet build stubs/Login/Login.vbproj -nologo -v q

[ -d "$run/db" ] || mariadb-install-db --no-defaults --datadir="$run/db" --user=root >"$run/db-install.log"
mariadbd --no-defaults --datadir="$run/db" --socket="$run/db.sock" --pid-file="$run/db.pid" --user=root \
  --bind-address=127.0.0.1 --port="$db_port" --log-error="$run/db.log" &
pids+=($!)
sql() { mariadb --no-defaults --socket="$run/db.sock" -u root "$@"; }
for _ in $(seq 60); do sql -e 'SELECT 1' >/dev/null 2>&1 && break; sleep 1; done
sql <<SQL
CREATE DATABASE IF NOT EXISTS $db_name;
CREATE USER IF NOT EXISTS '$db_user'@'127.0.0.1' IDENTIFIED BY '$db_password';
GRANT ALL ON $db_name.* TO '$db_user'@'127.0.0.1';
SQL
sql "$db_name" < src/App_Data/Theatre.sql

fastcgi-mono-server4 /applications=/:"$root/src" /socket=tcp:127.0.0.1:$fastcgi_port >"$run/fastcgi.log" 2>&1 &
pids+=($!)
cat >"$run/nginx.conf" <<NGINX
user root;
daemon off;
pid $run/nginx.pid;
error_log $run/nginx.log;
events {}
http {
  access_log off;
  client_body_temp_path $run/tmp/body;
  fastcgi_temp_path $run/tmp/fastcgi;
  proxy_temp_path $run/tmp/proxy;
  uwsgi_temp_path $run/tmp/uwsgi;
  scgi_temp_path $run/tmp/scgi;
  server {
    listen 127.0.0.1:$site_port;
    root $root/src;
    location / {
      include /etc/nginx/fastcgi_params;
      fastcgi_param PATH_INFO "";
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
      fastcgi_pass 127.0.0.1:$fastcgi_port;
    }
  }
}
NGINX
nginx -p "$run" -c "$run/nginx.conf" &
pids+=($!)
site=http://127.0.0.1:$site_port
for _ in $(seq 120); do curl -sf -o /dev/null "$site/Login.aspx" && break; sleep 1; done

if [ "$mode" = test ]; then
  SITE_URL=$site SITE_ROOT=$root/src dotnet test tests/Tests.vbproj -nologo
else
  echo "Serving $site/Theatre/TheatreDashboard.aspx (Ctrl-C stops)"
  wait
fi
