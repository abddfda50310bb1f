#!/usr/bin/env bash
# Starts the version checker against the update-server stand-in (stubs/UpdateServer): builds both, starts the
# stand-in on a fresh copy of stubs/RentevanVersions.txt (its date kept), runs the program in its own folder
# with http_proxy pointing at the stand-in, passes the arguments on (UPDATE), and stops the stand-in at the end.
# PORT chooses the stand-in's port (8631 by default).
set -eu
here=$(cd "$(dirname "$0")" && pwd)
port=${PORT:-8631}
dotnet build "$here/UpdateServer" -nologo -v q
dotnet build "$here/../src" -nologo -v q
list=$(mktemp -d)
cp -p "$here/RentevanVersions.txt" "$list/"
mono "$here/UpdateServer/bin/Debug/net48/UpdateServer.exe" "$list" "$port" &
server=$!
trap 'kill $server; rm -rf "$list"' EXIT
until (echo > "/dev/tcp/127.0.0.1/$port") 2>/dev/null; do sleep 0.2; done
cd "$here/../src/bin/Debug/net48"
http_proxy=http://127.0.0.1:$port mono ObtafenApplicationWelriBex.exe "$@"
