#!/usr/bin/env bash
# Stand-in for the vendor's update site: static files over HTTP on 127.0.0.1 (Python's own http.server).
# It lays out in DIR: PARAMETRI (the site's parameters: the program data's version and the descriptor's
# last update), BELLATRO.XML (the descriptor) and data.zip (the program's data, from the build), then
# serves DIR on PORT; every request, analytics included, is logged in DIR/requests.log.
# Usage: serve.sh DIR [PORT]
set -e
here="$(cd "$(dirname "$0")" && pwd)"
dir="$1"; port="${2:-8099}"
mkdir -p "$dir"
cp "$here/BELLATRO.XML" "$dir/BELLATRO.XML"
cp "$here/../../bin/data.zip" "$dir/data.zip"
cat > "$dir/PARAMETRI" <<JSON
[{"IDParametro":"ULTIMA_VERSIONE","ValoreStringa":"2026.1"},{"IDParametro":"LASTUPDATE","ValoreStringa":"2026-12-01T00:00:00"}]
JSON
cd "$dir"
exec python3 -m http.server "$port" --bind 127.0.0.1 >>requests.log 2>&1
