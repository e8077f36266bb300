#!/usr/bin/env bash
# Installs what is missing (Debian packages: Mono, the services, Xvfb and a window manager; the
# document service's npm packages), then starts the services that the stand-ins talk to, each only
# when it isn't running:
# MariaDB (the host's database, loaded from db.sql when it is missing), mosquitto on
# localhost:1883 and the order platform's document service (pouchdb-server, in memory, on
# 127.0.0.1:4200 with the database vip). Run as root.
set -e
here=$(cd "$(dirname "$0")" && pwd)
need=()
for pair in mono:mono-complete mysqld:mariadb-server mosquitto:mosquitto xvfb-run:xvfb xauth:xauth openbox:openbox curl:curl; do
  command -v "${pair%%:*}" >/dev/null || need+=("${pair#*:}")
done
if [ ${#need[@]} -gt 0 ]; then
  apt-get update -qq
  DEBIAN_FRONTEND=noninteractive apt-get install -y -qq "${need[@]}" >/dev/null
fi
[ -d "$here/vip-service/node_modules" ] || (cd "$here/vip-service" && npm ci --no-audit --no-fund)
up() { (exec 3<>"/dev/tcp/127.0.0.1/$1") 2>/dev/null; }
wait_for() { for _ in $(seq 1 60); do up "$1" && return 0; sleep 0.5; done; echo "port $1 did not open" >&2; return 1; }

if ! up 3306; then
  service mariadb start >/dev/null 2>&1 || (mkdir -p /run/mysqld && chown mysql:mysql /run/mysqld && nohup mysqld_safe >/dev/null 2>&1 &)
  wait_for 3306
fi
mysql -uroot -e 'use intrasell' 2>/dev/null || mysql -uroot < "$here/db.sql"

if ! up 1883; then
  mosquitto -d
  wait_for 1883
fi

if ! up 4200; then
  scratch=$(mktemp -d)
  cp "$here/vip-service/config.json" "$scratch/"
  (cd "$scratch" && nohup "$here/vip-service/node_modules/.bin/pouchdb-server" --in-memory \
      --host 127.0.0.1 --port 4200 --config "$scratch/config.json" >"$scratch/log" 2>&1 &)
  wait_for 4200
fi
curl -s -o /dev/null -u Administrator:YOUR_PASSWORD -X PUT http://127.0.0.1:4200/vip
