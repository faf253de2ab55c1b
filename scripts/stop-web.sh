#!/bin/bash
# Stops a web app started by scripts/start-web.sh: scripts/stop-web.sh [PORT] (or RUN_DIR=... scripts/stop-web.sh).
RUN_DIR="${RUN_DIR:-/tmp/aldevan-web-${1:-8080}}"
kill $(cat "$RUN_DIR/fastcgi.pid" "$RUN_DIR/nginx.pid" 2>/dev/null) 2>/dev/null
