#!/bin/sh
# Builds and starts the example program (examples/) against the stand-in server (stubs/Server).
# The server listens on a free loopback port with its store under /tmp and stops when the example
# closes. Under no display, run it as: xvfb-run -a -s "-screen 0 1280x1024x24" scripts/start-example.sh
set -e
cd "$(dirname "$0")/.."
dotnet build stubs/Server/StandInServer.vbproj -v q -nologo
dotnet build examples/Example.vbproj -v q -nologo
PORT=$(python3 -c 'import socket; s=socket.socket(); s.bind(("127.0.0.1", 0)); print(s.getsockname()[1])')
STORE=$(mktemp -d /tmp/lorrozo-example.XXXXXX)
mono stubs/Server/bin/Debug/net48/LorroZo.StandInServer.exe "$PORT" "$STORE" &
SERVER=$!
trap 'kill $SERVER 2>/dev/null; rm -rf "$STORE"' EXIT
trap 'exit 130' INT TERM
until python3 -c "import socket; socket.create_connection(('127.0.0.1', $PORT))" 2>/dev/null; do sleep 0.2; done
MONO_IOMAP=all mono examples/bin/Debug/net48/LorroZo.Example.exe "$PORT" examples/data
