#!/bin/bash
# Builds TransactionDemo, starts what it needs on this machine (the SQL Server stand-in in stubs/,
# the web service under fastcgi-mono-server4 behind nginx), then the order form, or with "test" the tests.
# Runs under Xvfb where there is no display.
cd "$(dirname "$0")" || exit 1
dotnet build -v q src && dotnet build -v q TransactionDemoWebService || exit 1
python3 stubs/tds.py TransactionDemoDataAccess/northwind.sql &
stub=$!
fastcgi-mono-server4 /applications=/TransactionDemoWebService:"$PWD/TransactionDemoWebService" /socket=tcp:127.0.0.1:9000 &
host=$!
nginx -c "$PWD/TransactionDemoWebService/nginx.conf"
trap 'kill $stub $host; nginx -c "$PWD/TransactionDemoWebService/nginx.conf" -s stop' EXIT
sleep 2
[ -n "$DISPLAY" ] || x="xvfb-run -a"
if [ "$1" = test ]; then
    $x dotnet test tests
else
    $x mono src/bin/Debug/net48/TransactionDemo.exe
fi
