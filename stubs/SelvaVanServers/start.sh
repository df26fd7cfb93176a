#!/usr/bin/env bash
# Stand-ins for the servers SelvaVan talks to (sync server, photo portal, UltraMsg, daytime): builds them if needed,
# starts them in the background on 127.0.0.1, waits until the HTTP port answers and writes the process id to PIDFILE.
# Usage: stubs/SelvaVanServers/start.sh [--port 8090] [--daytime-port 13] [--data DIR] [--pidfile FILE] [--log FILE]
# (port 13 needs root; --daytime-port 0 leaves the time server off)
# Stop:  kill "$(cat FILE)"
set -euo pipefail
here="$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)"
port=8090
daytime=13
data="$here/data"
pidfile="$here/selvavanservers.pid"
log="$here/selvavanservers.log"
while [ $# -gt 0 ]; do
  case "$1" in
    --port) port="$2"; shift 2 ;;
    --daytime-port) daytime="$2"; shift 2 ;;
    --data) data="$2"; shift 2 ;;
    --pidfile) pidfile="$2"; shift 2 ;;
    --log) log="$2"; shift 2 ;;
    *) echo "unknown argument: $1" >&2; exit 2 ;;
  esac
done
dll="$here/bin/Debug/SelvaVanServers.dll"
if [ ! -f "$dll" ]; then
  dotnet build "$here/SelvaVanServers.csproj" -v q -nologo >&2
fi
mkdir -p "$data"
nohup dotnet "$dll" --port "$port" --daytime-port "$daytime" --data "$data" >"$log" 2>&1 &
pid=$!
echo "$pid" >"$pidfile"
for _ in $(seq 1 150); do
  if ! kill -0 "$pid" 2>/dev/null; then
    echo "SelvaVan server stand-ins exited; see $log" >&2
    exit 1
  fi
  if (exec 3<>"/dev/tcp/127.0.0.1/$port") 2>/dev/null; then
    echo "SelvaVan server stand-ins listening on http://127.0.0.1:$port/ (daytime port $daytime; pid $pid, data $data)"
    exit 0
  fi
  sleep 0.2
done
echo "SelvaVan server stand-ins did not open port $port; see $log" >&2
kill "$pid" 2>/dev/null || true
exit 1
