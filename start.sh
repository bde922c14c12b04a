#!/usr/bin/env bash
# Starts the Diet Request site on http://127.0.0.1:8080/: installs what is missing, starts
# PostgreSQL and loads the schema, builds, starts the host in the background (mono-fastcgi
# behind nginx), waits until the page answers and prints the URL to open. Safe to run again.
set -euo pipefail
root=$(cd "$(dirname "$0")" && pwd)
run=$root/.run
mkdir -p "$run/tmp"

# Debian packages: the host, Mono's web assemblies, nginx, PostgreSQL, npm
need=()
for p in mono-devel mono-fastcgi-server4 libmono-system-web-extensions4.0-cil nginx-light postgresql-15 curl; do
    dpkg -s "$p" >/dev/null 2>&1 || need+=("$p")
done
command -v npm >/dev/null || need+=(npm)
if [ ${#need[@]} -gt 0 ]; then
    apt-get update -q
    DEBIAN_FRONTEND=noninteractive apt-get install -y -q --no-install-recommends "${need[@]}"
fi

# jQuery 3.4.1 from the npm registry
if [ ! -f "$root/src/js/jquery-3.4.1.min.js" ]; then
    npm install --silent --no-save --prefix "$run/npm" jquery@3.4.1
    cp "$run/npm/node_modules/jquery/dist/jquery.min.js" "$root/src/js/jquery-3.4.1.min.js"
fi

# PostgreSQL: the image's cluster, the role and database, the schema
pg_ctlcluster 15 main status >/dev/null 2>&1 || pg_ctlcluster 15 main start
as_postgres() { runuser -u postgres -- psql -v ON_ERROR_STOP=1 -qtAc "$1"; }
[ "$(as_postgres "SELECT 1 FROM pg_roles WHERE rolname = 'emr'")" = 1 ] || as_postgres "CREATE ROLE emr LOGIN PASSWORD 'emr'"
[ "$(as_postgres "SELECT 1 FROM pg_database WHERE datname = 'emr'")" = 1 ] || as_postgres "CREATE DATABASE emr OWNER emr"
PGPASSWORD=emr psql -q -v ON_ERROR_STOP=1 -h localhost -U emr -d emr -f "$root/src/App_Data/DietRequest.sql"

# Build App.dll into src/bin; the sign-in stand-in joins the site
dotnet build "$root/src/App.vbproj" -nologo -v q
ln -sfn ../stubs/Login.aspx "$root/src/Login.aspx"

# The host: stop the one this command started before, then mono-fastcgi (with the vbnc
# stand-in on its PATH) behind nginx on 127.0.0.1:8080
for f in "$run/fastcgi.pid" "$run/nginx.pid"; do
    [ -f "$f" ] && kill "$(cat "$f")" 2>/dev/null && sleep 1
    rm -f "$f"
done
cat > "$run/nginx.conf" <<CONF
pid $run/nginx.pid;
error_log $run/nginx-error.log;
events { worker_connections 64; }
http {
    access_log off;
    client_body_temp_path $run/tmp;
    fastcgi_temp_path $run/tmp;
    server {
        listen 127.0.0.1:8080;
        root $root/src;
        location / {
            include /etc/nginx/fastcgi_params;
            fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
            fastcgi_param PATH_INFO "";
            fastcgi_pass 127.0.0.1:9080;
        }
    }
}
CONF
PATH="$root/stubs:$PATH" nohup fastcgi-mono-server4 --applications=/:"$root/src/" --socket=tcp:127.0.0.1:9080 \
    > "$run/fastcgi.log" 2>&1 < /dev/null &
echo $! > "$run/fastcgi.pid"
nginx -p "$run" -c "$run/nginx.conf" > "$run/nginx.out" 2>&1 < /dev/null || { cat "$run/nginx.out" >&2; exit 1; }

for _ in $(seq 1 120); do
    if curl -fs -o /dev/null http://127.0.0.1:8080/Login.aspx; then
        echo "Open http://127.0.0.1:8080/EMR/DietRequest.aspx?IpNo=IP001&Pt_No=PT001&DoCode=DR01"
        exit 0
    fi
    sleep 1
done
echo "The site did not answer; see $run/fastcgi.log" >&2
exit 1
