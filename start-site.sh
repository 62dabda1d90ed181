#!/usr/bin/env bash
# Serves an ASP.NET site folder on 127.0.0.1:<port>: Mono's FastCGI server behind nginx, in the
# foreground. Builds the folder's project first unless NO_BUILD=1. Stops both servers on exit.
set -eu
if [ $# -ne 2 ]; then echo "usage: $0 <site dir> <port>" >&2; exit 2; fi
site=$(cd "$1" && pwd)
port=$2
if [ "${NO_BUILD:-}" != 1 ]; then dotnet build "$site" -nologo -v q; fi

tmp=$(mktemp -d)
chmod 755 "$tmp" # nginx workers (user nobody under root) write request bodies here
fcgi=$(python3 -c 'import socket; s = socket.socket(); s.bind(("127.0.0.1", 0)); print(s.getsockname()[1])')
pids=""
trap 'kill $pids 2>/dev/null; wait; rm -rf "$tmp"' EXIT
trap 'exit 143' TERM
trap 'exit 130' INT

cat > "$tmp/nginx.conf" <<EOF
daemon off;
pid $tmp/nginx.pid;
error_log $tmp/error.log;
events {}
http {
	include /etc/nginx/mime.types;
	access_log $tmp/access.log;
	client_body_temp_path $tmp/body;
	fastcgi_temp_path $tmp/fastcgi;
	proxy_temp_path $tmp/proxy;
	uwsgi_temp_path $tmp/uwsgi;
	scgi_temp_path $tmp/scgi;
	server {
		listen 127.0.0.1:$port;
		root $site;
		index Default.aspx;
		charset utf-8; # Mono's host sends the pages with no charset
		location / {
			fastcgi_pass 127.0.0.1:$fcgi;
			include /etc/nginx/fastcgi_params;
			fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
			fastcgi_param PATH_INFO "";
		}
	}
}
EOF

fastcgi-mono-server4 /applications=/:"$site" /socket=tcp:127.0.0.1:$fcgi </dev/null &
pids="$!"
nginx -e "$tmp/error.log" -c "$tmp/nginx.conf" &
pids="$pids $!"
echo "Serving $site at http://127.0.0.1:$port/"
wait -n
