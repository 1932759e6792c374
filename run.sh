#!/usr/bin/env bash
# ./run.sh start : installs what is missing, loads the sample data into database ayurveda, builds the site and serves it
#                  on http://127.0.0.1:$PORT (8080 unless set) through fastcgi-mono-server4 behind nginx.
# ./run.sh test  : the same on database ayurveda_test, then runs the tests under Mono.
set -euo pipefail
cd "$(dirname "$0")"
top=$(pwd)
mode=${1:-start}
port=${PORT:-8080}
db=ayurveda
[ "$mode" = test ] && db=ayurveda_test

missing=""
for p in mono-complete mariadb-server mono-fastcgi-server4 nginx-light; do
    dpkg -s "$p" >/dev/null 2>&1 || missing="$missing $p"
done
if [ -n "$missing" ]; then
    apt-get update -qq
    DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $missing >/dev/null
fi

if ! mysqladmin ping --silent 2>/dev/null; then
    # A server that does not answer goes first, with the pid file and socket that a killed one leaves behind.
    pkill -x mariadbd || true
    for _ in $(seq 30); do pgrep -x mariadbd >/dev/null || break; sleep 1; done
    pkill -9 -x mariadbd || true
    mkdir -p /run/mysqld && chown mysql:mysql /run/mysqld
    rm -f /run/mysqld/mysqld.pid /run/mysqld/mysqld.sock
    setsid mariadbd --user=mysql --log-error=/tmp/ayurveda-mariadb.log </dev/null >/dev/null 2>&1 &
    for _ in $(seq 120); do mysqladmin ping --silent 2>/dev/null && break; sleep 1; done
    mysqladmin ping --silent 2>/dev/null || { tail -30 /tmp/ayurveda-mariadb.log; exit 1; }
fi
mysql -e "CREATE DATABASE IF NOT EXISTS $db;
    CREATE USER IF NOT EXISTS 'ayurveda'@'localhost' IDENTIFIED BY 'ayurveda';
    CREATE USER IF NOT EXISTS 'ayurveda'@'127.0.0.1' IDENTIFIED BY 'ayurveda';
    GRANT ALL ON $db.* TO 'ayurveda'@'localhost'; GRANT ALL ON $db.* TO 'ayurveda'@'127.0.0.1';"
mysql "$db" < src/Database/schema.sql
mysql "$db" < src/Database/sample.sql

dotnet build src -nologo -v:q
[ "$mode" = test ] && dotnet build tests -nologo -v:q
sed -i "s/Database=ayurveda;/Database=$db;/" site/Web.config

# The site: fastcgi-mono-server4 on a local socket, nginx in front of it.
pkill -f "fastcgi-mono-server4.exe.*ayurveda-fastcgi.socket" || true
[ -f /tmp/ayurveda-nginx.pid ] && kill "$(cat /tmp/ayurveda-nginx.pid)" 2>/dev/null || true
sleep 1
cat > /tmp/ayurveda-nginx.conf <<CONF
pid /tmp/ayurveda-nginx.pid;
error_log /tmp/ayurveda-nginx.log;
events {}
http {
    access_log off;
    server {
        listen 127.0.0.1:$port;
        root $top/site;
        location = /favicon.ico { return 204; }
        location / {
            include /etc/nginx/fastcgi_params;
            fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
            fastcgi_param PATH_INFO "";
            fastcgi_pass unix:/tmp/ayurveda-fastcgi.socket;
        }
    }
}
CONF
rm -f /tmp/ayurveda-fastcgi.socket
setsid fastcgi-mono-server4 /applications=/:"$top/site" /socket=unix:/tmp/ayurveda-fastcgi.socket </dev/null >/tmp/ayurveda-fastcgi.log 2>&1 &
for _ in $(seq 30); do [ -S /tmp/ayurveda-fastcgi.socket ] && break; sleep 1; done
chmod 666 /tmp/ayurveda-fastcgi.socket
nginx -c /tmp/ayurveda-nginx.conf </dev/null >/dev/null 2>&1
url="http://127.0.0.1:$port"
curl -s -m 120 -o /dev/null "$url/Login.aspx" || true

if [ "$mode" = test ]; then
    SITE_URL=$url mono "$(find ~/.nuget/packages/xunit.runner.console/2.9.3 -name xunit.console.exe -path '*/net48/*')" tests/bin/Debug/net48/Tests.dll | tee /tmp/ayurveda-tests.log
else
    echo "Sign in (user code, hospital code 01, outlet and bill counter codes of your choice), then book on the sample date:"
    echo "$url/Ayurveda/NewAyurAppointment.aspx?Ecode=M01&Date=15/01/2027&Time=09:30-15&AE=A"
fi
