#!/usr/bin/env bash
# Builds and starts ElraVex: MariaDB with db/ElraVexs.sql, the SQL Server stand-in (stubs/SqlServer) on
# 127.0.0.1:1433, fastcgi-mono-server4 on 127.0.0.1:9000 and nginx on http://127.0.0.1:8080/.
# "bash start.sh test" does the same, runs dotnet test and stops what it started; "bash start.sh stop" stops it.
set -e
cd "$(dirname "$0")"
root=$PWD
stop() {
    nginx -p "$root/" -c nginx.conf -s stop 2>/dev/null || true
    for p in fastcgi sqlserver; do [ -f /tmp/elravex-$p.pid ] && kill "$(cat /tmp/elravex-$p.pid)" 2>/dev/null; rm -f /tmp/elravex-$p.pid; done
    service mariadb stop >/dev/null || true
}
stop
[ "$1" = stop ] && exit 0
dotnet build src/ElraVex.vbproj -nologo -v q
dotnet build stubs/SqlServer/SqlServer.vbproj -nologo -v q
service mariadb start
mariadb < db/ElraVexs.sql
nohup dotnet stubs/SqlServer/bin/Debug/net10.0/SqlServer.dll > /tmp/elravex-sqlserver.log 2>&1 &
echo $! > /tmp/elravex-sqlserver.pid
PATH=$root/stubs:$PATH nohup fastcgi-mono-server4 /applications=/:$root/src/ /socket=tcp:127.0.0.1:9000 > /tmp/elravex-fastcgi.log 2>&1 &
echo $! > /tmp/elravex-fastcgi.pid
nginx -p "$root/" -c nginx.conf
for i in $(seq 120); do curl -sf -o /dev/null http://127.0.0.1:8080/login.aspx && break; sleep 1; done
echo "ElraVex: http://127.0.0.1:8080/index1-dev.aspx (administrator), /login.aspx, /index.aspx, /index3.aspx"
if [ "$1" = test ]; then
    set +e
    dotnet test
    rc=$?
    stop
    exit $rc
fi
