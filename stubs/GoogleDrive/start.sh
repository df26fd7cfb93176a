#!/bin/sh
# Builds and starts the Google Drive stand-in on loopback (default http://127.0.0.1:5080, data in ./drive-data).
# Options: --urls http://127.0.0.1:PORT  --data DIR  --token ACCESS_TOKEN (default: the one in signin/token.json)
set -e
here=$(cd "$(dirname "$0")" && pwd)
dotnet build "$here/GoogleDriveStandIn.csproj" -v q -nologo -clp:ErrorsOnly >/dev/null
exec dotnet "$here/bin/Debug/GoogleDriveStandIn.dll" "$@"
