#!/bin/bash
# Builds the site and serves it on http://127.0.0.1:8080/ (Mono's FastCGI server behind nginx).
set -e
cd "$(dirname "$0")"
dotnet build src/App.vbproj -nologo -v q
PATH="$PWD/stubs:$PATH" fastcgi-mono-server4 /applications=/:"$PWD/src" /socket=tcp:127.0.0.1:9000 &
nginx -p "$PWD/" -c nginx.conf -g 'daemon off;'
