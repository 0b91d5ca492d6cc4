#!/usr/bin/env bash
# ./site.sh start | stop | test  (see README.md)
set -u
cd "$(dirname "$0")"
root=$(pwd)
db=src/App_Data/AuctionSK.db

start() {
    dotnet build src/AuctionSiteStarterKit.vbproj -nologo -v q || return 1
    [ -f "$db" ] || sqlite3 "$db" < src/App_Data/schema.sql || return 1
    mkdir -p .run/tmp
    nohup fastcgi-mono-server4 --applications=/:"$root/src" --socket=tcp:127.0.0.1:49448 > .run/mono.log 2>&1 &
    echo $! > .run/mono.pid
    nginx -e .run/error.log -p "$root/" -c "$root/nginx.conf" || return 1
    for _ in $(seq 120); do
        curl -sf -o /dev/null http://localhost:49447/default.aspx && echo "serving on http://localhost:49447/" && return 0
        sleep 1
    done
    echo "the site did not answer; see .run/mono.log" >&2
    return 1
}

stop() {
    [ -f .run/nginx.pid ] && nginx -e .run/error.log -p "$root/" -c "$root/nginx.conf" -s stop
    [ -f .run/mono.pid ] && kill "$(cat .run/mono.pid)" 2> /dev/null
    rm -f .run/mono.pid
    return 0
}

case "${1:-}" in
    start) start ;;
    stop) stop ;;
    test)
        stop
        dotnet build tests/AuctionSiteTests.vbproj -nologo -v q || exit 1
        rm -f "$db"
        start || { stop; exit 1; }
        dotnet test tests/AuctionSiteTests.vbproj --no-build -nologo
        rc=$?
        stop
        exit $rc ;;
    *) echo "usage: $0 start|stop|test" >&2; exit 2 ;;
esac
