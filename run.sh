#!/usr/bin/env bash
# ./run.sh start: installs what is missing, builds, creates the database afresh and leaves the site up.
# ./run.sh test:  the same, then runs the tests and stops what it started.
# Settings: SITE_PORT (the site's port on 127.0.0.1, 8085 by default).
set -euo pipefail
cmd=${1:-}
[[ $cmd == start || $cmd == test ]] || { echo "usage: $0 start|test" >&2; exit 2; }
root=$(cd "$(dirname "$0")" && pwd)
port=${SITE_PORT:-8085}
run=${TMPDIR:-/tmp}/storereq-$port
url=http://127.0.0.1:$port/src/PharmacyStore/StoreToStoreRequisition.aspx
mkdir -p "$run"

install() {
  local missing=()
  command -v mono >/dev/null && [[ -e /usr/lib/mono/4.5/System.Web.Extensions.dll ]] || missing+=(mono-complete)
  command -v fastcgi-mono-server4 >/dev/null || missing+=(mono-fastcgi-server4)
  command -v nginx >/dev/null || missing+=(nginx-light)
  command -v npm >/dev/null || missing+=(npm)
  command -v pg_ctlcluster >/dev/null && ls /usr/lib/postgresql/*/bin/postgres >/dev/null 2>&1 || missing+=(postgresql)
  if ((${#missing[@]})); then
    apt-get update -qq
    DEBIAN_FRONTEND=noninteractive apt-get install -y -qq "${missing[@]}" >/dev/null
  fi
}

stop_site() {
  [[ -f $run/nginx.pid ]] && kill "$(cat "$run/nginx.pid")" 2>/dev/null || true
  [[ -f $run/fcgi.pid ]] && kill "$(cat "$run/fcgi.pid")" 2>/dev/null || true
  rm -f "$run/nginx.pid" "$run/fcgi.pid" "$run/fcgi.sock"
}

database() {
  cluster=$(pg_lsclusters -h | head -n 1 | awk '{print $1" "$2}')
  if pg_lsclusters -h | head -n 1 | grep -q down; then
    pg_ctlcluster $cluster start
    started_db=1
  fi
  su postgres -c "psql -q -v ON_ERROR_STOP=1" <<'SQL'
DROP DATABASE IF EXISTS storereq WITH (FORCE);
DROP ROLE IF EXISTS storereq;
CREATE ROLE storereq LOGIN PASSWORD 'storereq';
CREATE DATABASE storereq OWNER storereq;
SQL
  PGPASSWORD=storereq psql -q -v ON_ERROR_STOP=1 -h localhost -U storereq -d storereq -f "$root/src/Database/StoreRequisition.sql"
}

start_site() {
  stop_site
  cat > "$run/nginx.conf" <<CONF
user root;
pid $run/nginx.pid;
error_log $run/nginx-error.log;
events {}
http {
  include /etc/nginx/mime.types;
  access_log off;
  client_body_temp_path $run;
  fastcgi_temp_path $run;
  server {
    listen 127.0.0.1:$port;
    root $root;
    location ~* \.(js|css|png|gif|jpg)\$ { }
    location / {
      include /etc/nginx/fastcgi_params;
      fastcgi_param PATH_INFO "";
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
      fastcgi_pass unix:$run/fcgi.sock;
    }
  }
}
CONF
  PATH="$root/stubs:$PATH" MONO_IOMAP=all nohup fastcgi-mono-server4 /applications=/:"$root" \
    /socket=unix:"$run/fcgi.sock" /logfile="$run/fcgi.log" > "$run/fcgi.out" 2>&1 &
  echo $! > "$run/fcgi.pid"
  for _ in $(seq 60); do [[ -S $run/fcgi.sock ]] && break; sleep 1; done
  nginx -c "$run/nginx.conf"
  # the first request compiles the pages
  curl -s -o /dev/null --max-time 300 "$url" || true
}

scripts() {
  (cd "$root" && npm install --no-audit --no-fund --loglevel=error)
  local ui=$root/node_modules/jquery-ui-dist
  mkdir -p "$root/src/jquery" "$root/src/jqueryui/css/cupertino"
  cp "$root/node_modules/jquery/dist/jquery.min.js" "$root/src/jquery/jquery.1.11.min.js"
  cp "$ui/jquery-ui.min.js" "$root/src/jqueryui/jquery-ui-1.10.0.custom.js"
  cp "$ui/jquery-ui.min.css" "$root/src/jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css"
  cp -r "$ui/images" "$root/src/jqueryui/css/cupertino/"
}

install
scripts
dotnet build "$root/src/App.vbproj" -nologo -v q
database
start_site
if [[ $cmd == start ]]; then
  echo "Site: $url"
  echo "Sign in at http://127.0.0.1:$port/stubs/Login.aspx (any user; hospital H01 or H02; store S01..S05, e.g. H01 / S02)."
  echo "Stop: kill \$(cat $run/nginx.pid) \$(cat $run/fcgi.pid)"
  exit 0
fi
trap 'stop_site; [[ -z ${started_db:-} ]] || pg_ctlcluster $cluster stop' EXIT
SITE_URL="http://127.0.0.1:$port" dotnet test "$root/tests/StoreRequisition.Tests" -nologo
