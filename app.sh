#!/bin/bash
# Builds the theatre patient menu and runs it on 127.0.0.1: MariaDB on port 3307,
# fastcgi-mono-server4 on 9071 and nginx on 8080.
#   ./app.sh serve   starts it on the database in .data/serve (made on first start) and prints the address
#   ./app.sh stop    stops what serve started
#   ./app.sh test    starts it on a new database in .data/test with the tests' rows, runs the tests, stops it
set -e
cd "$(dirname "$0")"
ROOT=$PWD

build() {
    dotnet build -nologo -v q src/App.vbproj
    dotnet build -nologo -v q stubs/Stubs.vbproj
}

# Starts MariaDB on the data folder $1; makes the database, its user and the schema when the folder is new.
start_db() {
    local data=$ROOT/$1 new=
    if [ ! -d "$data/mysql" ]; then
        mkdir -p "$data"
        mariadb-install-db --no-defaults --datadir="$data/mysql" --user=root --auth-root-authentication-method=normal > "$data/install.log"
        new=1
    fi
    mariadbd --no-defaults --datadir="$data/mysql" --socket="$data/mysql.sock" --pid-file="$data/mysql.pid" \
        --log-error="$data/mysql.log" --bind-address=127.0.0.1 --port=3307 --user=root \
        --sql-mode=NO_BACKSLASH_ESCAPES >> "$data/mysql.log" 2>&1 &
    for _ in $(seq 60); do
        mariadb-admin --no-defaults --socket="$data/mysql.sock" -uroot ping > /dev/null 2>&1 && break
        sleep 1
    done
    if [ -n "$new" ]; then
        sql "$1" -e "CREATE DATABASE cas; CREATE USER 'cas'@'127.0.0.1' IDENTIFIED BY 'cas'; GRANT ALL ON cas.* TO 'cas'@'127.0.0.1';"
        sql "$1" cas < src/Schema.sql
    fi
}

sql() {
    local data=$ROOT/$1
    shift
    mariadb --no-defaults --socket="$data/mysql.sock" -uroot "$@"
}

start_web() {
    MONO_IOMAP=all nohup fastcgi-mono-server4 /applications=/:"$ROOT/src" /socket=tcp:127.0.0.1:9071 \
        > "$ROOT/.data/fastcgi.log" 2>&1 &
    echo $! > "$ROOT/.data/fastcgi.pid"
    nginx -p "$ROOT" -c nginx.conf
    for _ in $(seq 60); do
        curl -sf -o /dev/null http://127.0.0.1:8080/Login.aspx && return
        sleep 1
    done
}

stop() {
    nginx -p "$ROOT" -c nginx.conf -s stop 2> /dev/null || true
    [ -f .data/fastcgi.pid ] && kill "$(cat .data/fastcgi.pid)" 2> /dev/null || true
    for pid in .data/*/mysql.pid; do
        [ -f "$pid" ] && kill "$(cat "$pid")" 2> /dev/null || true
    done
    sleep 2
}

case "$1" in
serve)
    build
    start_db .data/serve
    start_web
    echo "Sign in:  http://127.0.0.1:8080/Login.aspx?HoCode=H1&UserCode=U1&UserName=User&DoCode=D1"
    echo "The page: http://127.0.0.1:8080/Theatre/TheatreMenu.aspx (query string: see README.md)"
    ;;
stop)
    stop
    ;;
test)
    build
    rm -rf .data/test src/App_Data/ErrorLog.txt
    trap stop EXIT
    start_db .data/test
    sql .data/test cas < tests/Rows.sql
    start_web
    dotnet test tests/Tests.vbproj --nologo "${@:2}"
    ;;
*)
    echo "usage: ./app.sh serve | stop | test" >&2
    exit 2
    ;;
esac
