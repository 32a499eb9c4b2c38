#!/usr/bin/env bash
# Builds and starts the application: PostgreSQL with the schema, fastcgi-mono-server4 serving src/
# and nginx in front of it on 127.0.0.1:8080. What already runs is left running.
set -euo pipefail
cd "$(dirname "$0")"
mkdir -p .run
(cd src && npm install --no-audit --no-fund --silent)
dotnet build src/App.vbproj -nologo -v q
dotnet build stubs/SignIn.vbproj -nologo -v q

service postgresql start
in_db() { su postgres -c "psql -tAc \"$1\""; }
[ "$(in_db "SELECT 1 FROM pg_roles WHERE rolname = 'cas'")" = 1 ] || in_db "CREATE ROLE cas LOGIN PASSWORD 'cas'"
[ "$(in_db "SELECT 1 FROM pg_database WHERE datname = 'cas'")" = 1 ] || su postgres -c "createdb -O cas cas"
PGPASSWORD=cas PGOPTIONS=--client-min-messages=warning psql -q -h 127.0.0.1 -U cas -d cas -v ON_ERROR_STOP=1 -f src/App_Data/Schema.sql

listening() { (exec 3<>"/dev/tcp/127.0.0.1/$1") 2>/dev/null; }
if ! listening 9000; then
    nohup fastcgi-mono-server4 --applications=/:"$PWD/src" --socket=tcp:127.0.0.1:9000 > .run/mono.log 2>&1 &
fi
listening 8080 || nginx -p "$PWD" -c nginx.conf
page=/Theatre/TheatreNewPatientRegistration.aspx
# The page sends a browser without a session to the sign-in address once the server is up.
for _ in $(seq 60); do
    [ "$(curl -s -o /dev/null -w '%{http_code}' "http://127.0.0.1:8080$page")" = 302 ] && break
    sleep 2
done
echo "Open http://127.0.0.1:8080/SignIn.aspx?HoCode=H1&ReturnUrl=$page"
