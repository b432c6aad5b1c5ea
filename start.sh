#!/bin/sh
# Builds AmazonCDSearch and starts it under Mono with the stand-ins of stubs/: the service and cover
# server (stubs/paapi_server.py) as its HTTP proxy, and stubs/xdg-open first on PATH.
set -e
cd "$(dirname "$0")"
port=${PAAPI_PORT:-8080}
dotnet build src/AmazonCDSearch.vbproj -v q -nologo
python3 stubs/paapi_server.py --port "$port" --key-id YOUR_AWS_ACCESS_KEY_ID --secret YOUR_AWS_SECRET_KEY &
server=$!
trap 'kill $server' EXIT
PATH="$PWD/stubs:$PATH" http_proxy="http://127.0.0.1:$port" MONO_IOMAP=all mono src/bin/Debug/net48/AmazonCDSearch.exe
