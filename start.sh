#!/usr/bin/env bash
# Builds the site, starts PostgreSQL (Debian's cluster), creates the database and loads the
# schema when they are missing, then serves
# http://127.0.0.1:8094/Theatre/TheatrePendingRequistionList.aspx until stopped.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build src/App.vbproj -nologo -v q

pg_ctlcluster 15 main start >/dev/null 2>&1 || pg_ctlcluster 15 main status >/dev/null
as_postgres() { (cd / && runuser -u postgres -- "$@"); }
if [ -z "$(as_postgres psql -tAc "SELECT 1 FROM pg_database WHERE datname = 'theatre'")" ]; then
    as_postgres psql -q -c "CREATE ROLE theatre LOGIN PASSWORD 'theatre'"
    as_postgres createdb -O theatre theatre
    as_postgres psql -q -v ON_ERROR_STOP=1 -d theatre -f - < src/App_Data/schema.sql
    as_postgres psql -q -d theatre -c "GRANT ALL ON ALL TABLES IN SCHEMA public TO theatre"
fi

fastcgi-mono-server4 /applications=/:"$PWD/src" /socket=tcp:127.0.0.1:9094 &
nginx -e stderr -p "$PWD/" -c deploy/nginx.conf &
trap 'kill $(jobs -p) 2>/dev/null' EXIT
trap exit INT TERM
echo "Serving http://127.0.0.1:8094/Theatre/TheatrePendingRequistionList.aspx"
wait -n
