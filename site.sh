#!/usr/bin/env bash
# Builds the site, creates and loads its database when it is not there, and serves it on
# 127.0.0.1:8089 through Mono's FastCGI server behind nginx.
#   ./site.sh start   serves until stopped with Ctrl+C
#   ./site.sh test    runs the tests against it, then stops it
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all PATH="$PWD/stubs:$PATH" PGPASSWORD=indent
dpkg -s mono-fastcgi-server4 nginx-light postgresql >/dev/null 2>&1 ||
    { apt-get update -q && DEBIAN_FRONTEND=noninteractive apt-get install -y -q --no-install-recommends mono-fastcgi-server4 nginx-light postgresql; }
# A server stopped without shutting down leaves lock files that may name a live process.
pg_isready -qh 127.0.0.1 || { rm -f /var/run/postgresql/.s.PGSQL.5432.lock /var/lib/postgresql/15/main/postmaster.pid; pg_ctlcluster 15 main start; }
su postgres -c "psql -qc \"CREATE ROLE indent LOGIN PASSWORD 'indent'\"" 2>/dev/null || true
su postgres -c "createdb -O indent indent" 2>/dev/null || true
db="psql -qX postgresql://indent@127.0.0.1/indent"
[ "$($db -tAc "SELECT to_regclass('store') IS NOT NULL")" = t ] || $db -f src/App_Data/indent.sql
dotnet build src/App.vbproj
mkdir -p .run
fastcgi-mono-server4 /applications=/:"$PWD/src" /socket=tcp:127.0.0.1:9089 >.run/mono.log 2>&1 &
mono=$!
nginx -p "$PWD" -c "$PWD/stubs/nginx.conf" &
web=$!
trap 'kill $mono $web' EXIT
for i in $(seq 120); do
    [ "$(curl -s -o /dev/null -w '%{http_code}' http://127.0.0.1:8089/Login.aspx)" = 200 ] && break
    sleep 1
done
url=http://127.0.0.1:8089/Indent/IndentOutletRequistion.aspx
if [ "${1:-start}" = test ]; then
    dotnet test tests/Tests.vbproj
else
    echo "The page: $url"
    wait
fi
