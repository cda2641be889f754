#!/usr/bin/env bash
# Installs what is missing, starts MariaDB, builds the page and serves it on
# http://127.0.0.1:8080/LinkOtherSystem_ValueDesignComputerSetting.aspx until Ctrl-C.
# "./run.sh test" runs the tests against the served page instead, then stops.
set -euo pipefail
cd "$(dirname "$0")"
ROOT=$PWD
RUN=/tmp/value-design-setting
PAGE=http://127.0.0.1:8080/LinkOtherSystem_ValueDesignComputerSetting.aspx

missing=""
for p in curl mono-complete mono-fastcgi-server4 nginx-light mariadb-server; do
    dpkg -s $p >/dev/null 2>&1 || missing="$missing $p"
done
if [ -n "$missing" ]; then
    apt-get update -q && DEBIAN_FRONTEND=noninteractive apt-get install -y -q $missing
fi

wait_for() {
    for i in $(seq 120); do "$@" >/dev/null 2>&1 && return; sleep 1; done
    echo "timed out: $*" >&2; exit 1
}

pids=()
trap 'kill ${pids[@]} 2>/dev/null; wait' EXIT
mkdir -p $RUN /run/mysqld && chown mysql: /run/mysqld
[ -d /var/lib/mysql/mysql ] || mariadb-install-db --user=mysql >$RUN/install-db.log
mariadbd --user=mysql --bind-address=127.0.0.1 --skip-name-resolve --old-mode=NO_NULL_COLLATION_IDS >$RUN/mariadb.log 2>&1 & pids+=($!)
wait_for mariadb-admin ping
mariadb -e "CREATE DATABASE IF NOT EXISTS pos CHARACTER SET utf8mb4;
    CREATE USER IF NOT EXISTS 'pos'@'127.0.0.1' IDENTIFIED BY 'pos'; GRANT ALL ON pos.* TO 'pos'@'127.0.0.1';"
mariadb pos <db/schema.sql

dotnet build src/App.vbproj -nologo -v q

cat >$RUN/nginx.conf <<EOF
daemon off;
pid $RUN/nginx.pid;
error_log $RUN/nginx.log;
events {}
http {
    access_log off;
    server {
        listen 127.0.0.1:8080;
        root $ROOT/src;
        location / {
            include /etc/nginx/fastcgi_params;
            fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
            fastcgi_pass 127.0.0.1:9000;
        }
    }
}
EOF
fastcgi-mono-server4 /applications=/:$ROOT/src /socket=tcp:127.0.0.1:9000 >$RUN/fastcgi.log 2>&1 & pids+=($!)
nginx -c $RUN/nginx.conf & pids+=($!)
wait_for curl -sf $PAGE

if [ "${1:-}" = test ]; then
    dotnet test tests
else
    echo "Serving $PAGE (Ctrl-C stops)"
    wait -n
fi
