#!/usr/bin/env bash
# The radiology request form preview site: bash site.sh install | start | stop | test
set -euo pipefail
cd "$(dirname "$(readlink -f "$0")")"
ROOT=$PWD RUN=$PWD/.run PORT=${PORT:-8480} FCGI_PORT=${FCGI_PORT:-9480}
URL="http://127.0.0.1:$PORT/EMR/RadiologyRequestFormPreview.aspx?Pt_No=P001&VisitNo=V1&ReqSlno=1&DoCode=D01"

install() {
    local packages="mono-fastcgi-server4 nginx-light postgresql"
    dpkg -s $packages > /dev/null 2>&1 || { apt-get update; DEBIAN_FRONTEND=noninteractive apt-get install -y $packages; }
}

pg() { runuser -u postgres -- psql -qtA "$@"; }

database() {
    pg_ctlcluster 15 main status > /dev/null || pg_ctlcluster 15 main start
    [ -n "$(pg -c "SELECT 1 FROM pg_roles WHERE rolname = 'emr'")" ] || pg -c "CREATE ROLE emr LOGIN PASSWORD 'emr'"
    if [ -z "$(pg -c "SELECT 1 FROM pg_database WHERE datname = 'emr'")" ]; then
        pg -c "CREATE DATABASE emr OWNER emr"
        PGPASSWORD=emr psql -q -h 127.0.0.1 -U emr -d emr -f db/schema.sql
    fi
}

stop() {
    for name in nginx fastcgi; do
        [ ! -f "$RUN/$name.pid" ] || kill "$(cat "$RUN/$name.pid")" 2> /dev/null || true
        rm -f "$RUN/$name.pid"
    done
}

start() {
    install
    dotnet build src/App.vbproj -nologo -v q
    database
    stop
    mkdir -p "$RUN/tmp"
    cat > "$RUN/nginx.conf" <<CONF
pid $RUN/nginx.pid;
events {}
http {
    access_log $RUN/access.log;
    client_body_temp_path $RUN/tmp/body;
    fastcgi_temp_path $RUN/tmp/fastcgi;
    proxy_temp_path $RUN/tmp/proxy;
    uwsgi_temp_path $RUN/tmp/uwsgi;
    scgi_temp_path $RUN/tmp/scgi;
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
    PATH="$ROOT/stubs:$PATH" nohup fastcgi-mono-server4 /applications=/:"$ROOT/src/" \
        /socket=tcp:127.0.0.1:$FCGI_PORT > "$RUN/fastcgi.log" 2>&1 &
    echo $! > "$RUN/fastcgi.pid"
    nginx -p "$RUN" -e "$RUN/error.log" -c "$RUN/nginx.conf"
    for _ in $(seq 60); do curl -sfo /dev/null "$URL" && break; sleep 1; done
    echo "Open $URL"
}

test() {
    start
    PGPASSWORD=emr psql -q -h 127.0.0.1 -U emr -d emr -f tests/data.sql
    SITE_URL="http://127.0.0.1:$PORT" ERROR_LOG="$ROOT/src/App_Data/ErrorLog.txt" dotnet test tests/EMR.Tests.vbproj
}

"$@"
