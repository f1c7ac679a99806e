#!/usr/bin/env bash
# Installs what is missing, builds the site, starts PostgreSQL with the schema and sample data
# loaded anew, and serves the site: nginx on 127.0.0.1:$PORT in front of mono-fastcgi-server4.
# Run as root. Prints the page's address.
set -euo pipefail
ROOT=$(cd "$(dirname "$0")/.." && pwd)
PORT=${PORT:-8090}
FCGI_PORT=${FCGI_PORT:-9090}
RUN=$ROOT/.run
# The database, role and password of the "CAS" connection string in web.config.
DB=indent

if ! command -v fastcgi-mono-server4 >/dev/null || ! command -v nginx >/dev/null || ! command -v pg_ctlcluster >/dev/null \
    || ! command -v mono >/dev/null || ! command -v curl >/dev/null; then
    apt-get update
    DEBIAN_FRONTEND=noninteractive apt-get install -y mono-complete mono-fastcgi-server4 nginx-light postgresql curl
fi
(cd "$ROOT" && npm install --no-audit --no-fund --loglevel=error)

# Stop a host started before.
mkdir -p "$RUN/tmp"
[ -f "$RUN/nginx.pid" ] && kill "$(cat "$RUN/nginx.pid")" 2>/dev/null || true
pkill -f "fastcgi-mono-server4.*socket=tcp:127.0.0.1:$FCGI_PORT" 2>/dev/null || true

dotnet build "$ROOT/src/App.vbproj" -nologo -v q

# PostgreSQL: the first cluster of Debian's packages, or a new one.
if [ -z "$(pg_lsclusters -h)" ]; then pg_createcluster "$(ls /usr/lib/postgresql | sort -n | tail -n 1)" main; fi
read -r PGVER PGNAME _ < <(pg_lsclusters -h | head -n 1)
pg_ctlcluster "$PGVER" "$PGNAME" start >/dev/null 2>&1 || true
runuser -u postgres -- psql -q -v ON_ERROR_STOP=1 <<SQL
DROP DATABASE IF EXISTS $DB WITH (FORCE);
DROP ROLE IF EXISTS $DB;
CREATE ROLE $DB LOGIN PASSWORD '$DB';
CREATE DATABASE $DB OWNER $DB;
SQL
for f in schema sample; do
    PGPASSWORD=$DB psql -q -v ON_ERROR_STOP=1 -h 127.0.0.1 -U $DB -d $DB -f "$ROOT/db/$f.sql"
done

# The host. Mono compiles the .aspx markup with stubs/vbnc.
cd "$RUN"
PATH="$ROOT/stubs:$PATH" nohup fastcgi-mono-server4 /applications=/:"$ROOT" /socket=tcp:127.0.0.1:$FCGI_PORT \
    >"$RUN/fastcgi.log" 2>&1 &
cat >"$RUN/nginx.conf" <<CONF
user $(id -un);
worker_processes 1;
pid $RUN/nginx.pid;
error_log $RUN/nginx-error.log;
events {}
http {
    include /etc/nginx/mime.types;
    access_log off;
    client_body_temp_path $RUN/tmp/body;
    fastcgi_temp_path $RUN/tmp/fastcgi;
    proxy_temp_path $RUN/tmp/proxy;
    uwsgi_temp_path $RUN/tmp/uwsgi;
    scgi_temp_path $RUN/tmp/scgi;
    server {
        listen 127.0.0.1:$PORT;
        root $ROOT;
        location ~ (/\.|/bin/|/obj/|/App_Data/) { return 403; }
        location ~ \.(js|css|png|gif|jpg|ico)$ { }
        location / {
            fastcgi_split_path_info ^(.+?\.(?:aspx|asmx|ashx|axd))(/.*)$;
            include /etc/nginx/fastcgi_params;
            fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
            fastcgi_param PATH_INFO \$fastcgi_path_info;
            fastcgi_pass 127.0.0.1:$FCGI_PORT;
        }
    }
}
CONF
nginx -c "$RUN/nginx.conf"

# The first request compiles the page; wait for it.
URL=http://127.0.0.1:$PORT/src/IndentTransactionView.aspx
for _ in $(seq 1 120); do
    if [ "$(curl -s -o /dev/null -w '%{http_code}' "$URL")" = 302 ]; then echo "Serving $URL"; exit 0; fi
    sleep 1
done
tail -n 20 "$RUN/fastcgi.log" "$RUN/nginx-error.log" >&2
echo "The site did not start: $URL" >&2
exit 1
