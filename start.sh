#!/usr/bin/env bash
# Installs what is missing, builds, and serves the site: PostgreSQL (database made from db/schema.sql
# when it is not there), Mono's FastCGI server and nginx on 127.0.0.1:${PORT:-8080}.
set -euo pipefail
cd "$(dirname "$0")"
ROOT=$PWD RUN=$PWD/.run PORT=${PORT:-8080}
mkdir -p "$RUN"

PACKAGES="mono-runtime mono-fastcgi-server4 libmono-system-web-extensions4.0-cil nginx-light postgresql"
if ! dpkg -s $PACKAGES >/dev/null 2>&1; then
    apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $PACKAGES >/dev/null
fi

# Build: App.dll into src/_/bin, the client libraries the page links.
dotnet build src/App.vbproj -nologo -v q
npm install --no-audit --no-fund --silent
cp node_modules/jquery/dist/jquery.js src/_/Include/JS/Common/jquery-latest.js
cp node_modules/jquery-ui/dist/jquery-ui.min.js node_modules/jquery-ui/dist/themes/base/jquery-ui.css src/_/Include/JS/Common/

# Database
PG=$(ls /etc/postgresql | sort -V | tail -1)
pg_ctlcluster "$PG" main start 2>/dev/null || pg_ctlcluster "$PG" main status >/dev/null
psql_admin() { runuser -u postgres -- psql -v ON_ERROR_STOP=1 -qtA "$@"; }
if [ -z "$(psql_admin -c "SELECT 1 FROM pg_database WHERE datname = 'chartreq'")" ]; then
    psql_admin -c "CREATE ROLE chartreq LOGIN PASSWORD 'chartreq'" 2>/dev/null || true
    psql_admin -c "CREATE DATABASE chartreq OWNER chartreq"
    PGPASSWORD=chartreq psql -h 127.0.0.1 -U chartreq -d chartreq -v ON_ERROR_STOP=1 -q -f db/schema.sql
fi

# FastCGI server and nginx (started anew on each run)
for pid in "$RUN"/*.pid; do [ -f "$pid" ] && { kill "$(cat "$pid")" 2>/dev/null || true; rm -f "$pid"; }; done
sleep 1
PATH="$ROOT/stubs:$PATH" MONO_IOMAP=all nohup fastcgi-mono-server4 /applications=/:"$ROOT/src/_" \
    /socket=tcp:127.0.0.1:9000 >"$RUN/fastcgi.log" 2>&1 &
echo $! >"$RUN/fastcgi.pid"
cat >"$RUN/nginx.conf" <<CONF
pid $RUN/nginx.pid;
error_log $RUN/nginx-error.log;
events {}
http {
    access_log off;
    client_body_temp_path $RUN/body;
    fastcgi_temp_path $RUN/fastcgi;
    server {
        listen 127.0.0.1:$PORT;
        root $ROOT/src/_;
        location / {
            fastcgi_pass 127.0.0.1:9000;
            include /etc/nginx/fastcgi_params;
            fastcgi_param PATH_INFO "";
            fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
        }
    }
}
CONF
nginx -c "$RUN/nginx.conf" -p "$RUN"

# The first request compiles the pages' markup: wait for it.
for _ in $(seq 90); do
    curl -fs -o /dev/null "http://127.0.0.1:$PORT/Login.aspx" && break
    sleep 2
done
curl -fs -o /dev/null "http://127.0.0.1:$PORT/Login.aspx"
echo "Chart Requisition: http://127.0.0.1:$PORT/NS/NSChartRequistion.aspx"
