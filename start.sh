#!/usr/bin/env bash
# Builds the page, starts MariaDB with the schema loaded, fastcgi-mono-server4 and nginx, all on 127.0.0.1.
set -e
cd "$(dirname "$0")"
run=$PWD/.run
mkdir -p "$run"
dotnet build src/App.vbproj -nologo -v q
if ! mariadb-admin -S "$run/sock" ping >/dev/null 2>&1; then
  [ -d "$run/db" ] || mariadb-install-db --user=root --datadir="$run/db" >"$run/install.log" 2>&1
  setsid -f mariadbd --user=root --datadir="$run/db" --socket="$run/sock" --port=3306 --bind-address=127.0.0.1 \
    --skip-name-resolve >"$run/db.log" 2>&1
  until mariadb-admin -S "$run/sock" ping >/dev/null 2>&1; do sleep 1; done
fi
mariadb -S "$run/sock" < src/schema.sql
mariadb -S "$run/sock" -e "CREATE USER IF NOT EXISTS pos@'127.0.0.1' IDENTIFIED BY 'pos'; GRANT ALL ON pos.* TO pos@'127.0.0.1'"
pgrep -f fastcgi-mono-server4 >/dev/null ||
  setsid -f fastcgi-mono-server4 /applications=/:"$PWD/src" /socket=tcp:127.0.0.1:9000 >"$run/fastcgi.log" 2>&1
kill -0 "$(cat "$run/nginx.pid" 2>/dev/null)" 2>/dev/null || nginx -p "$PWD" -c nginx.conf
url=http://127.0.0.1:8080/Checker_Products.aspx
curl -sf -o /dev/null --retry 60 --retry-all-errors --retry-delay 1 "$url"
echo "Checker Products: $url"
