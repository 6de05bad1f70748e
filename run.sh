#!/usr/bin/env bash
# Builds the site and serves it at http://127.0.0.1:8080/ through nginx and Mono's FastCGI server,
# on the SQL Server stand-in (stubs/SqlServer) loaded with src/App_Data/schema.sql.
#   ./run.sh [file.sql ...]  also loads each file given, then serves until Ctrl-C
#   ./run.sh test            loads tests/data.sql, runs `dotnet test tests` and exits with its status
set -e
cd "$(dirname "$0")"
mode=serve
if [ "$1" = test ]; then mode=test; set -- tests/data.sql; fi
dotnet build src
dotnet build stubs/SqlServer
pids=()
trap 'kill "${pids[@]}" 2>/dev/null; wait' EXIT
trap 'exit 130' INT TERM
dotnet stubs/SqlServer/bin/Debug/net10.0/SqlServer.dll src/App_Data/schema.sql "$@" & pids+=($!)
fastcgi-mono-server4 /applications=/:"$PWD/src" /socket=tcp:127.0.0.1:9000 & pids+=($!)
nginx -p "$PWD" -c nginx.conf & pids+=($!)
for port in 1433 9000 8080; do
    for try in $(seq 60); do (echo > /dev/tcp/127.0.0.1/$port) 2>/dev/null && break; sleep 0.5; done
done
if [ $mode = test ]; then dotnet test tests; else echo "Serving http://127.0.0.1:8080/ (Ctrl-C stops)"; wait; fi
