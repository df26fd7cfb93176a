#!/usr/bin/env bash
# Stand-in for Microsoft SQL Server: builds the server if needed, starts it in the background on 127.0.0.1,
# waits until its port answers and writes its process id to PIDFILE.
# Usage: stubs/SqlServer/start.sh [--port 1433] [--data DIR] [--pidfile FILE] [--log FILE] [--lcid LCID]
# Stop:  kill "$(cat FILE)"
set -euo pipefail
here="$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)"
port=1433
data="$here/data"
pidfile="$here/sqlserver.pid"
log="$here/sqlserver.log"
lcid=()
while [ $# -gt 0 ]; do
  case "$1" in
    --port) port="$2"; shift 2 ;;
    --data) data="$2"; shift 2 ;;
    --pidfile) pidfile="$2"; shift 2 ;;
    --log) log="$2"; shift 2 ;;
    --lcid) lcid=(--lcid "$2"); shift 2 ;;
    *) echo "unknown argument: $1" >&2; exit 2 ;;
  esac
done
dll="$(find "$here/bin" -name SqlServerStub.dll 2>/dev/null | head -n 1 || true)"
if [ -z "$dll" ]; then
  dotnet build "$here/SqlServer.csproj" -v q -nologo >&2
  dll="$(find "$here/bin" -name SqlServerStub.dll | head -n 1)"
fi
mkdir -p "$data"
nohup dotnet "$dll" --port "$port" --data "$data" ${lcid[@]+"${lcid[@]}"} >"$log" 2>&1 &
pid=$!
echo "$pid" >"$pidfile"
for _ in $(seq 1 150); do
  if ! kill -0 "$pid" 2>/dev/null; then
    echo "SQL Server stand-in exited; see $log" >&2
    exit 1
  fi
  if (exec 3<>"/dev/tcp/127.0.0.1/$port") 2>/dev/null; then
    echo "SQL Server stand-in listening on 127.0.0.1:$port (pid $pid, data $data)"
    exit 0
  fi
  sleep 0.2
done
echo "SQL Server stand-in did not open port $port; see $log" >&2
kill "$pid" 2>/dev/null || true
exit 1
