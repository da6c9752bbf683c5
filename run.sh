#!/usr/bin/env bash
# bash run.sh start: set up, then serve the site on http://127.0.0.1:8080 in the foreground (Ctrl+C stops it).
# bash run.sh test:  set up, serve the site in the background and run the tests.
# Set-up: Debian packages, PostgreSQL (role and database "cas", schema), build of the site and the sign-in stand-in.
set -euo pipefail
cd "$(dirname "$0")"
case "${1:-}" in start|test) ;; *) echo "usage: bash run.sh start|test" >&2; exit 2 ;; esac

missing=""
for package in mono-devel mono-fastcgi-server4 nginx-light llvm postgresql; do
    dpkg -s "$package" >/dev/null 2>&1 || missing="$missing $package"
done
if [ -n "$missing" ]; then
    apt-get update -q
    DEBIAN_FRONTEND=noninteractive apt-get install -y -q $missing
fi

# PostgreSQL stands in for the hospital's database server.
service postgresql start
until pg_isready -q -h 127.0.0.1; do sleep 1; done
su postgres -c "psql -q" <<'SQL'
SELECT 'CREATE ROLE cas LOGIN PASSWORD ''cas''' WHERE NOT EXISTS (SELECT FROM pg_roles WHERE rolname = 'cas')\gexec
SELECT 'CREATE DATABASE cas OWNER cas' WHERE NOT EXISTS (SELECT FROM pg_database WHERE datname = 'cas')\gexec
SQL
PGPASSWORD=cas psql -q -h 127.0.0.1 -U cas -d cas -f src/App_Data/Schema.sql

dotnet build -nologo -v q src/App.vbproj
dotnet build -nologo -v q stubs/Login/Login.vbproj

# nginx and fastcgi-mono-server4 stand in for IIS.
trap 'kill $(jobs -p) 2>/dev/null || true' EXIT
mkdir -p host/run
fastcgi-mono-server4 /applications=/:"$PWD/src" /socket=tcp:127.0.0.1:9000 &
nginx -p "$PWD/host/" -c nginx.conf -e stderr &
for _ in $(seq 60); do
    curl -sf -o /dev/null http://127.0.0.1:8080/Login.aspx && break
    sleep 1
done

if [ "$1" = start ]; then
    echo "Serving http://127.0.0.1:8080/EMR/ApacheIIReportPrint.aspx (sign in at http://127.0.0.1:8080/Login.aspx)"
    wait
else
    dotnet test tests/Tests.vbproj
fi
