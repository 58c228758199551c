#!/bin/bash
# Builds everything and runs all tests on a display of their own (Xvfb, with the openbox window
# manager, which minimises and raises windows), against the SQL Server stand-in on
# 127.0.0.1:14330 with a new database and the chat server stand-in on 127.0.0.1:11000.
set -e
cd "$(dirname "$0")"
dotnet build ChatClient.slnx
for out in src/bin/Debug/net48 tests/bin/Debug/net48; do
    gcc -shared -fPIC -o $out/libuser32.so stubs/user32/user32.c
done
db=$(mktemp -u /tmp/msn-test-XXXXXX.db)
mono stubs/SqlServer/bin/Debug/net48/SqlServer.exe 14330 "$db" &
sql=$!
mono stubs/ChatServer/bin/Debug/net48/ChatServer.exe &
chat=$!
# A new display with its window manager in DISPLAY.
open_display() {
    exec 5< <(exec Xvfb -displayfd 1 -screen 0 1280x1024x24 -nolisten tcp 2>/dev/null)
    xvfb=$!
    read -r display <&5
    DISPLAY=:$display openbox > /dev/null 2>&1 &
    wm=$!
    export DISPLAY=:$display
}
log=$(mktemp)
trap 'kill $sql $chat $wm $xvfb; rm -f "$db" "$log"' EXIT
open_display
until (exec 3<>/dev/tcp/127.0.0.1/14330) 2>/dev/null && (exec 3<>/dev/tcp/127.0.0.1/11000) 2>/dev/null; do sleep 0.2; done
export MONO_IOMAP=all MSN_SQL_SERVER=127.0.0.1,14330
set -o pipefail
if ! dotnet test ChatClient.slnx --no-build --logger "console;verbosity=normal" | tee "$log"; then
    # Seen a few times here: the test host could not open a display that had started.
    grep -q "Could not open display" "$log" || exit 1
    echo "The tests could not open display $DISPLAY: once more on a new display."
    kill $wm $xvfb
    open_display
    dotnet test ChatClient.slnx --no-build --logger "console;verbosity=normal"
fi
