#!/usr/bin/env bash
# Installs what a new machine lacks, builds the whole solution and runs every test project.
# Last line: "N passed, N failed".
set -u
cd "$(dirname "$0")"
export MONO_IOMAP=all DOTNET_CLI_TELEMETRY_OPTOUT=1 DOTNET_NOLOGO=1

# 1. Mono (runs the net48 builds and tests), Xvfb and xauth (a display for WinForms), sqlite3 (builds Initial.idb).
if ! command -v mono >/dev/null || ! command -v Xvfb >/dev/null || ! command -v xauth >/dev/null || ! command -v sqlite3 >/dev/null; then
  SUDO=""; [ "$(id -u)" = 0 ] || SUDO="sudo"
  $SUDO apt-get update -qq
  DEBIAN_FRONTEND=noninteractive $SUDO apt-get install -y -qq mono-complete xvfb xauth sqlite3 >/dev/null
fi

# 2. Build everything.
if ! dotnet build Enterprise.sln -v q -clp:ErrorsOnly -nologo; then
  echo "build failed"; echo "0 passed, 1 failed"; exit 1
fi

# 3. Test, on a display of our own. xvfb-run -a starts Xvfb on a free display and runs the tests once the server
#    has signalled that it is ready; Xvfb's messages go to $XERR. Its -a runs the command even when no try started a
#    server, so the tests begin only where the display's lock file shows a server; else Xvfb's last message is shown
#    and counted as a failure. The tests start the stand-in servers they need themselves. -noreset keeps the server
#    from resetting each time its last client leaves, which refuses a program that connects meanwhile.
LOG=$(mktemp); XERR=$(mktemp)
timeout -k 30 60m xvfb-run -a -e "$XERR" -s "-screen 0 1280x1024x24 -nolisten tcp -noreset" bash -c \
  '[ -e "/tmp/.X${DISPLAY#:}-lock" ] || { tail -n 5 "$1"; echo "Xvfb failed to start"; exit 1; }
   dotnet test Enterprise.sln --no-build -v q -nologo' _ "$XERR" 2>&1 | tee "$LOG"
passed=$(grep -oE 'Passed: +[0-9]+,' "$LOG" | awk '{s+=$2} END {print s+0}')
failed=$(grep -oE 'Failed: +[0-9]+,' "$LOG" | awk '{s+=$2} END {print s+0}')
crashed=$(grep -cE 'Test Run Aborted|Xvfb failed to start' "$LOG")
failed=$((failed + crashed))
echo "$passed passed, $failed failed"
[ "$failed" = 0 ]
