#!/usr/bin/env bash
# Installs what is missing, starts PostgreSQL, creates the database from src/App_Data/*.sql when it is
# absent, builds, and serves the site at http://127.0.0.1:$PORT/ (default 8080) until stopped.
set -euo pipefail
cd "$(dirname "$0")"
ROOT=$PWD
PORT=${PORT:-8080}
FCGI_PORT=${FCGI_PORT:-9000}
RUN=$ROOT/.run
export MONO_IOMAP=all

need=()
for p in mono-complete mono-fastcgi-server4 nginx-light postgresql fonts-dejavu-core; do
  dpkg -s "$p" >/dev/null 2>&1 || need+=("$p")
done
if [ ${#need[@]} -gt 0 ]; then
  apt-get update -qq
  DEBIAN_FRONTEND=noninteractive apt-get install -y -qq "${need[@]}" >/dev/null
fi

# PostgreSQL, and the database when it is absent
PGVER=$(ls /usr/lib/postgresql | sort -V | tail -n 1)
pg_lsclusters -h | grep -q "^$PGVER main" || pg_createcluster "$PGVER" main >/dev/null
pg_ctlcluster "$PGVER" main status >/dev/null 2>&1 || pg_ctlcluster "$PGVER" main start
until pg_isready -q -h 127.0.0.1; do sleep 1; done
if [ "$(su postgres -c "psql -tAc \"select 1 from pg_database where datname='portal'\"")" != 1 ]; then
  su postgres -c "psql -qc \"do \\\$\\\$ begin if not exists (select from pg_roles where rolname='portal') then create role portal login password 'portal'; end if; end \\\$\\\$\""
  su postgres -c "createdb -O portal portal"
  for f in src/App_Data/*.sql; do
    PGPASSWORD=portal psql -q -v ON_ERROR_STOP=1 -h 127.0.0.1 -U portal -d portal -f "$f" >/dev/null
  done
fi

dotnet build src/App.vbproj -nologo -v q

mkdir -p "$RUN"
cat > "$RUN/nginx.conf" <<CONF
worker_processes 1;
pid $RUN/nginx.pid;
error_log $RUN/nginx-error.log;
events { worker_connections 256; }
http {
  access_log off;
  client_max_body_size 10m;
  server {
    listen 127.0.0.1:$PORT;
    root $ROOT/src;
    location / {
      include /etc/nginx/fastcgi_params;
      fastcgi_param PATH_INFO "";
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
      fastcgi_pass 127.0.0.1:$FCGI_PORT;
    }
  }
}
CONF

pids=()
stop() { for p in "${pids[@]}"; do kill "$p" 2>/dev/null || true; done; }
trap stop EXIT
trap 'exit 0' INT TERM
fastcgi-mono-server4 /applications=/:"$ROOT/src/" /socket=tcp:127.0.0.1:$FCGI_PORT >"$RUN/fastcgi.log" 2>&1 &
pids+=($!)
nginx -c "$RUN/nginx.conf" -g 'daemon off;' &
pids+=($!)
echo "Serving http://127.0.0.1:$PORT/"
wait
