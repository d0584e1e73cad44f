#!/usr/bin/env bash
# Starts the page on http://127.0.0.1:$PORT/ (8080 unless set): PostgreSQL, the schema and, unless
# SEED=no, the stand-in data, the build, fastcgi-mono-server4 and nginx. `./start.sh stop` stops it.
set -euo pipefail
cd "$(dirname "$0")"
PORT=${PORT:-8080}
FCGI=$((PORT + 1000))
RUN=${TMPDIR:-/tmp}/lab-site-$PORT
export MONO_IOMAP=all

stop() {
    for name in nginx fastcgi; do
        pid=$(cat "$RUN/$name.pid" 2>/dev/null) || continue
        kill "$pid" 2>/dev/null && while kill -0 "$pid" 2>/dev/null; do sleep 0.2; done
        rm -f "$RUN/$name.pid"
    done
}
if [ "${1:-}" = stop ]; then stop; exit 0; fi

packages="mono-devel mono-fastcgi-server4 nginx-light postgresql"
missing=$(for p in $packages; do dpkg -s "$p" >/dev/null 2>&1 || echo "$p"; done)
if [ -n "$missing" ] && [ "$(id -u)" = 0 ]; then
    apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $missing >/dev/null
fi
[ -d src/node_modules ] || npm ci --prefix src --no-audit --no-fund

if [ "$(id -u)" = 0 ]; then
    service postgresql start >/dev/null
    until su postgres -c "pg_isready -q"; do sleep 1; done
    su postgres -c "psql -q" <<'SQL'
SELECT 'CREATE ROLE lab LOGIN PASSWORD ''lab''' WHERE NOT EXISTS (SELECT FROM pg_roles WHERE rolname = 'lab')\gexec
SELECT 'CREATE DATABASE lab OWNER lab' WHERE NOT EXISTS (SELECT FROM pg_database WHERE datname = 'lab')\gexec
SQL
fi
export PGPASSWORD=lab PGOPTIONS=--client-min-messages=warning
psql -q -v ON_ERROR_STOP=1 -h 127.0.0.1 -U lab -d lab -f db/schema.sql
[ "${SEED:-yes}" = no ] || psql -q -v ON_ERROR_STOP=1 -h 127.0.0.1 -U lab -d lab -f stubs/seed.sql

dotnet build src/App.vbproj -nologo -v q
cp stubs/Login.aspx src/Login.aspx

stop
mkdir -p "$RUN"
PATH="$PWD/stubs:$PATH" nohup fastcgi-mono-server4 /applications=/:"$PWD/src" /socket=tcp:127.0.0.1:$FCGI \
    >"$RUN/fastcgi.log" 2>&1 &
echo $! >"$RUN/fastcgi.pid"
sed -e "s|__RUN__|$RUN|g" -e "s|__PORT__|$PORT|g" -e "s|__FCGI__|$FCGI|g" nginx.conf >"$RUN/nginx.conf"
nginx -c "$RUN/nginx.conf"
for _ in $(seq 60); do (exec 3<>/dev/tcp/127.0.0.1/$FCGI) 2>/dev/null && break; sleep 1; done
echo "The page: http://127.0.0.1:$PORT/ExternalSampleReceipt.aspx (sign in with any user code and HO code HO1)"
