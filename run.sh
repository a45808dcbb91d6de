#!/usr/bin/env bash
# Installs what is missing, builds src/, starts MariaDB, Mono's FastCGI server and nginx, and waits for the page.
set -e
cd "$(dirname "$0")"
export DEBIAN_FRONTEND=noninteractive
if ! command -v fastcgi-mono-server4 mcs nginx mysqld >/dev/null; then
  apt-get update
  apt-get install -y mono-fastcgi-server4 mono-devel nginx-light mariadb-server
fi
dotnet build src
service mariadb start >/dev/null
mysql <<'SQL'
CREATE DATABASE IF NOT EXISTS mediasetup CHARACTER SET utf8mb4;
CREATE USER IF NOT EXISTS 'mediasetup'@'localhost' IDENTIFIED BY 'mediasetup';
GRANT ALL ON mediasetup.* TO 'mediasetup'@'localhost';
SQL
mysql mediasetup < schema.sql
pkill -f fastcgi-mono-server4 && sleep 1 || true
setsid fastcgi-mono-server4 /applications=/:"$PWD/src" /socket=tcp:127.0.0.1:9000 >/dev/null 2>&1 </dev/null &
nginx -p "$PWD/" -c nginx.conf -s reload 2>/dev/null || nginx -p "$PWD/" -c nginx.conf -e /var/log/nginx/error.log
for i in $(seq 60); do
  curl -sf http://127.0.0.1:8080/media_setup.aspx >/dev/null && exit 0
  sleep 2
done
echo "media_setup.aspx does not answer" >&2
exit 1
