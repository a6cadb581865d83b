#!/usr/bin/env bash
# Serves the site (folder brivaria) on http://127.0.0.1:PORT/ (8080 unless given another):
# fastcgi-mono-server4 behind nginx, both on this machine. Ctrl-C or SIGTERM stops both.
set -eu
port=${1:-8080}
site=$(cd "$(dirname "$0")/brivaria" && pwd)
run=$(mktemp -d)
mkdir -p "$run/tmp"
user=""
[ "$(id -u)" = 0 ] && user="user root;"
cat > "$run/nginx.conf" <<CONF
$user
worker_processes 1;
pid $run/nginx.pid;
error_log $run/nginx-error.log;
events { worker_connections 64; }
http {
  access_log off;
  client_body_temp_path $run/tmp;
  fastcgi_temp_path $run/tmp;
  server {
    listen 127.0.0.1:$port;
    root $site;
    location / {
      fastcgi_index default.aspx;
      fastcgi_pass unix:$run/fastcgi.sock;
      include /etc/nginx/fastcgi.conf;
      fastcgi_param PATH_INFO "";
    }
  }
}
CONF
stop() {
  trap - EXIT INT TERM
  kill $(jobs -p) 2>/dev/null || true
  wait
  rm -rf "$run"
}
trap stop EXIT INT TERM
# Mono compiles the pages under TMPDIR: each running site gets its own.
TMPDIR=$run/tmp fastcgi-mono-server4 /applications=/:"$site" /socket=unix:"$run/fastcgi.sock" /printlog=false > "$run/mono.log" 2>&1 &
nginx -p "$run" -c "$run/nginx.conf" -g 'daemon off;' &
echo "brivaria: http://127.0.0.1:$port/login.aspx"
wait
