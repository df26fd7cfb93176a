#!/usr/bin/env bash
# Installs what a new machine lacks, builds the whole solution and runs every test project.
# Last line: "N passed, N failed".
set -u
cd "$(dirname "$0")"
ROOT=$(pwd)
export MONO_IOMAP=all DOTNET_CLI_TELEMETRY_OPTOUT=1 DOTNET_NOLOGO=1

# 1. Mono (runs the net48 builds and tests) and Xvfb (a display for WinForms).
if ! command -v mono >/dev/null || ! command -v xvfb-run >/dev/null || ! command -v sqlite3 >/dev/null; then
  SUDO=""; [ "$(id -u)" = 0 ] || SUDO="sudo"
  $SUDO apt-get update -qq
  DEBIAN_FRONTEND=noninteractive $SUDO apt-get install -y -qq mono-complete xvfb xauth sqlite3 >/dev/null
fi

# 2. Build everything.
dotnet build Enterprise.sln -v q -clp:ErrorsOnly -nologo || { echo "build failed"; echo "0 passed, 1 failed"; exit 1; }

# 3. Test.
LOG=$(mktemp)
xvfb-run -a dotnet test Enterprise.sln --no-build -v q -nologo 2>&1 | tee "$LOG"
passed=$(grep -oE 'Passed: +[0-9]+' "$LOG" | awk '{s+=$2} END {print s+0}')
failed=$(grep -oE 'Failed: +[0-9]+' "$LOG" | awk '{s+=$2} END {print s+0}')
crashed=$(grep -cE 'Test Run Aborted|error MSB|Testhost process exited' "$LOG")
failed=$((failed + crashed))
echo "$passed passed, $failed failed"
[ "$failed" = 0 ]
