#!/usr/bin/env bash
# Installs what a new machine lacks, builds the whole solution and runs every test project.
# Last line: "N passed, N failed".
set -u
cd "$(dirname "$0")"
export MONO_IOMAP=all DOTNET_CLI_TELEMETRY_OPTOUT=1 DOTNET_NOLOGO=1

# 1. Mono (runs the net48 builds and tests), Xvfb (a display for WinForms), sqlite3 (builds Initial.idb).
if ! command -v mono >/dev/null || ! command -v Xvfb >/dev/null || ! command -v sqlite3 >/dev/null; then
  SUDO=""; [ "$(id -u)" = 0 ] || SUDO="sudo"
  $SUDO apt-get update -qq
  DEBIAN_FRONTEND=noninteractive $SUDO apt-get install -y -qq mono-complete xvfb xauth sqlite3 >/dev/null
fi

# 2. Build everything.
if ! dotnet build Enterprise.sln -v q -clp:ErrorsOnly -nologo; then
  echo "build failed"; echo "0 passed, 1 failed"; exit 1
fi

# 3. Test, on a display of our own. The tests start the stand-in servers they need themselves.
DISP=:$((90 + RANDOM % 400))
Xvfb "$DISP" -screen 0 1280x1024x24 -nolisten tcp >/dev/null 2>&1 &
XVFB=$!
for _ in $(seq 50); do [ -e "/tmp/.X11-unix/X${DISP#:}" ] && break; sleep 0.2; done
export DISPLAY=$DISP
LOG=$(mktemp)
timeout -k 30 60m dotnet test Enterprise.sln --no-build -v q -nologo 2>&1 | tee "$LOG"
kill "$XVFB" 2>/dev/null
passed=$(grep -oE 'Passed: +[0-9]+,' "$LOG" | awk '{s+=$2} END {print s+0}')
failed=$(grep -oE 'Failed: +[0-9]+,' "$LOG" | awk '{s+=$2} END {print s+0}')
crashed=$(grep -c 'Test Run Aborted' "$LOG")
failed=$((failed + crashed))
echo "$passed passed, $failed failed"
[ "$failed" = 0 ]
