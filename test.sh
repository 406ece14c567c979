#!/bin/bash
# Builds the solution and runs every test project; closes with "N passed, N failed".
cd "$(dirname "$0")"
export MONO_IOMAP=all
dotnet build VelveVik.sln -v q -nologo || { echo "0 passed, 1 failed"; exit 1; }
log=$(mktemp)
# The tests start the program: give them a user of their own (registry, application data, store).
export HOME=$(mktemp -d)
# The display has a system tray (Debian's trayer), as Windows always has one: the program's tray
# icons are then embedded in it, as they are there.
xvfb-run -a -s "-screen 0 1280x1024x24" bash -c '
trayer --edge top --align center --widthtype pixel --width 160 --heighttype pixel --height 32 --transparent false > /dev/null 2>&1 &
tray=$!
sleep 1
dotnet test VelveVik.sln --no-build -nologo -m:1
rc=$?
kill $tray
exit $rc' 2>&1 | tee "$log"
passed=$(grep -oE 'Passed: +[0-9]+' "$log" | awk '{s+=$2} END {print s+0}')
failed=$(grep -oE 'Failed: +[0-9]+' "$log" | awk '{s+=$2} END {print s+0}')
runs=$(grep -cE '(Passed|Failed)! +-' "$log")
projects=$(grep -c 'Tests.*proj"' VelveVik.sln)
rm -f "$log"
[ "$runs" -lt "$projects" ] && failed=$((failed + projects - runs))
echo "$passed passed, $failed failed"
[ "$failed" -eq 0 ] && [ "$passed" -gt 0 ]
