#!/bin/bash
# Builds everything and runs all tests under Xvfb, against the SQL Server stand-in on
# 127.0.0.1:14330 with a new database.
set -e
cd "$(dirname "$0")"
dotnet build ChatClient.slnx
db=$(mktemp -u /tmp/msn-test-XXXXXX.db)
mono stubs/SqlServer/bin/Debug/net48/SqlServer.exe 14330 "$db" &
sql=$!
trap 'kill $sql; rm -f "$db"' EXIT
until (exec 3<>/dev/tcp/127.0.0.1/14330) 2>/dev/null; do sleep 0.2; done
export MONO_IOMAP=all MSN_SQL_SERVER=127.0.0.1,14330
xvfb-run -a dotnet test ChatClient.slnx --no-build
