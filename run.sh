#!/usr/bin/env bash
# bash run.sh start: installs what is missing, builds, and serves src/ (SODetail.aspx) on 127.0.0.1:8080
#   with MariaDB on 127.0.0.1:3310 (data in data/, made on the first run); Ctrl-C stops it.
# bash run.sh test: the same on a fresh database and a copy of src/ of its own (ports 3311, 8081),
#   runs the tests of tests/, then stops what it started.
set -eu
cd "$(dirname "$0")"
top=$PWD
export PATH="$top/stubs:$PATH"
trap 'kill $(jobs -p) 2>/dev/null; wait' EXIT

install_and_build() {
  local need="" p
  for p in mono-complete mono-fastcgi-server4 nginx-light mariadb-server "$@"; do
    dpkg -s "$p" >/dev/null 2>&1 || need="$need $p"
  done
  if [ -n "$need" ]; then
    apt-get update
    DEBIAN_FRONTEND=noninteractive apt-get install -y --no-install-recommends $need
  fi
  dotnet build src -v q -nologo
}

# serve SITE DATA DBPORT WEBPORT: MariaDB with its data in DATA (made with the schema when new),
# fastcgi-mono-server4 for SITE and nginx in front of it on 127.0.0.1:WEBPORT.
serve() {
  local site=$1 data=$2 dbport=$3 webport=$4 fresh="" i
  local sql="mariadb --no-defaults -S $data/sock -uroot"
  if [ ! -d "$data/mysql" ]; then
    mkdir -p "$data"
    mariadb-install-db --no-defaults --datadir="$data" --auth-root-authentication-method=normal >/dev/null
    fresh=1
  fi
  mariadbd --no-defaults --datadir="$data" --socket="$data/sock" --port="$dbport" \
    --bind-address=127.0.0.1 --skip-name-resolve --user=root >"$data/mariadbd.log" 2>&1 &
  for i in $(seq 60); do $sql -e 'SELECT 1' >/dev/null 2>&1 && break; sleep 1; done
  if [ -n "$fresh" ]; then
    $sql -e "CREATE DATABASE vs4; CREATE USER 'vs4'@'%' IDENTIFIED BY 'vs4'; GRANT ALL ON vs4.* TO 'vs4'@'%';"
    $sql vs4 <"$top/src/App_Data/schema.sql"
  fi
  fastcgi-mono-server4 /applications=/:"$site" /socket=tcp:127.0.0.1:$((webport + 1000)) \
    >"$data/fastcgi.log" 2>&1 &
  mkdir -p "$data/nginx"
  cat >"$data/nginx/nginx.conf" <<CONF
user root;
daemon off;
pid $data/nginx/nginx.pid;
error_log $data/nginx/error.log;
events {}
http {
  access_log off;
  client_body_temp_path $data/nginx; fastcgi_temp_path $data/nginx; proxy_temp_path $data/nginx;
  uwsgi_temp_path $data/nginx; scgi_temp_path $data/nginx;
  server {
    listen 127.0.0.1:$webport;
    root $site;
    location / {
      include /etc/nginx/fastcgi_params;
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
      fastcgi_param PATH_INFO "";
      fastcgi_pass 127.0.0.1:$((webport + 1000));
    }
  }
}
CONF
  nginx -c "$data/nginx/nginx.conf" &
}

case "${1:-}" in
start)
  install_and_build
  serve "$top/src" "$top/data" 3310 8080
  echo "Serving http://127.0.0.1:8080/SODetail.aspx?SOMID=SO001&TSOBTPOSCode=P01&TSOBPOSName=Room&TSOBUseDate=05-01-2026 (Ctrl-C stops)"
  wait
  ;;
test)
  install_and_build chromium chromium-driver curl
  tmp=$(mktemp -d)
  trap 'kill $(jobs -p) 2>/dev/null; wait; rm -rf "$tmp"' EXIT
  cp -r src "$tmp/site"
  sed -i 's/Port=3310/Port=3311/' "$tmp/site/Web.config"
  serve "$tmp/site" "$tmp/data" 3311 8081
  mariadb --no-defaults -S "$tmp/data/sock" -uroot vs4 <tests/seed.sql
  mariadb --no-defaults -S "$tmp/data/sock" -uroot -e 'SET GLOBAL max_connections=20'
  url=http://127.0.0.1:8081/SODetail.aspx
  for i in $(seq 60); do
    [ "$(curl -s -o /dev/null -w '%{http_code}' "$url?TSOBUseDate=05-01-2026")" = 200 ] && break
    sleep 1
  done
  SODETAIL_URL=$url dotnet test tests -nologo
  ;;
*)
  echo "usage: bash run.sh start|test" >&2
  exit 2
  ;;
esac
