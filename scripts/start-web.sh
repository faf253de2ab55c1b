#!/bin/bash
# Starts the web app on this machine: Debian's fastcgi-mono-server4 serving SITE_DIR, nginx in front, both on 127.0.0.1.
# Usage: scripts/start-web.sh [SITE_DIR] [PORT]   (defaults: 001_AldeVan/src and 8080; open http://127.0.0.1:PORT/)
# FastCGI listens on 127.0.0.1:$FCGI_PORT (default PORT+1000). The generated nginx.conf, pid files and logs go to
# $RUN_DIR (default /tmp/aldevan-web-PORT). Runs in the foreground: Ctrl-C (or scripts/stop-web.sh [PORT]) stops both.
ROOT="$(cd "$(dirname "$0")/.." && pwd)"
SITE="$(cd "${1:-$ROOT/001_AldeVan/src}" && pwd)" || exit 1
PORT="${2:-8080}"
FCGI_PORT="${FCGI_PORT:-$((PORT + 1000))}"
RUN_DIR="${RUN_DIR:-/tmp/aldevan-web-$PORT}"
mkdir -p "$RUN_DIR" || exit 1
export MONO_IOMAP=all
sed -e "s#@PORT@#$PORT#g; s#@FCGI_PORT@#$FCGI_PORT#g; s#@SITE@#$SITE#g; s#@RUN@#$RUN_DIR#g" \
    "$ROOT/scripts/nginx.conf.template" > "$RUN_DIR/nginx.conf"
stop() {
    trap - EXIT INT TERM
    kill $FCGI $NGINX 2>/dev/null
    wait 2>/dev/null
    rm -f "$RUN_DIR/fastcgi.pid" "$RUN_DIR/nginx.pid"
}
trap stop EXIT
trap 'stop; exit 0' INT TERM
fastcgi-mono-server4 /applications=/:"$SITE" /socket=tcp:127.0.0.1:$FCGI_PORT </dev/null >"$RUN_DIR/fastcgi.log" 2>&1 &
FCGI=$!
echo $FCGI > "$RUN_DIR/fastcgi.pid"
nginx -p "$RUN_DIR" -c "$RUN_DIR/nginx.conf" -e "$RUN_DIR/error.log" </dev/null &
NGINX=$!
echo "Web app: http://127.0.0.1:$PORT/ (site $SITE; logs and pids in $RUN_DIR). Ctrl-C stops it."
wait -n
