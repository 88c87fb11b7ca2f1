#!/usr/bin/env bash
# Builds the site, starts MariaDB with the schema, and serves src/ at http://127.0.0.1:8080/
# through fastcgi-mono-server4 behind nginx. Returns once the News page answers.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build src/App.vbproj
service mariadb start
mariadb < db/schema.sql
mkdir -p src/NewsImages
nginx -s stop -c "$PWD/nginx.conf" 2>/dev/null || true
pkill -f fastcgi-mono-server4 || true
sleep 1
nohup fastcgi-mono-server4 /applications=/:"$PWD/src/" /socket=tcp:127.0.0.1:9000 > /tmp/news-fastcgi.log 2>&1 &
nginx -c "$PWD/nginx.conf"
for i in $(seq 120); do
    if curl -sf -o /dev/null http://127.0.0.1:8080/ControlPanel/News.aspx; then
        echo "serving http://127.0.0.1:8080/ControlPanel/News.aspx"
        exit 0
    fi
    sleep 1
done
echo "the News page did not answer; see /tmp/news-fastcgi.log" >&2
exit 1
