#!/usr/bin/env bash
# Serves the site at http://127.0.0.1:8080/: Mono's FastCGI server hosts src/ on 127.0.0.1:9000
# and nginx passes every request to it. Ctrl-C stops both.
set -eu
cd "$(dirname "$0")"
mkdir -p nginx-temp
fastcgi-mono-server4 /applications=/:"$PWD/src" /socket=tcp:127.0.0.1:9000 &
fastcgi=$!
nginx -p "$PWD" -c nginx.conf -g 'daemon off;' &
web=$!
trap 'kill $fastcgi $web 2>/dev/null; wait' EXIT
trap exit INT TERM
wait -n
