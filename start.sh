#!/bin/bash
# Opens the chat window for user NAME as the ERP host does: builds if needed, starts the SQL Server
# and chat server stand-ins unless they are running, then the ERP stand-in, which writes LIVE.txt
# and USER.txt and starts ChatClient.exe. Usage: bash start.sh NAME
set -e
cd "$(dirname "$0")"
out=src/bin/Debug/net48
dotnet build ChatClient.slnx -nologo -v q
[ -f $out/libuser32.so ] || gcc -shared -fPIC -o $out/libuser32.so stubs/user32/user32.c
up() { (exec 3<>/dev/tcp/127.0.0.1/$1) 2>/dev/null; }
up 4567 || nohup mono stubs/SqlServer/bin/Debug/net48/SqlServer.exe 4567 "$PWD/MIVETRO-VALMELOR-MSN.db" > sqlserver.log 2>&1 &
up 11000 || nohup mono stubs/ChatServer/bin/Debug/net48/ChatServer.exe > chatserver.log 2>&1 &
until up 4567 && up 11000; do sleep 0.2; done
export MONO_IOMAP=all MSN_SQL_SERVER=127.0.0.1,4567
stubs/ERP/bin/Debug/net48/MIVETRO-VALMELOR-ERP-SYS "$1" $out/ChatClient.exe
