#!/bin/bash
# Builds the site, creates its database from the schema if it is missing, and serves it with
# fastcgi-mono-server4 behind nginx on 127.0.0.1. Usage: bash start.sh [port] [site folder]
# (default 8080 and src/; the FastCGI port is the port + 1000). Their pids and logs go to the
# site's run/ folder: stop them with  kill $(cat src/run/*.pid)
set -e
cd "$(dirname "$0")"
PORT=${1:-8080}
SITE=$(realpath "${2:-src}")
RUN=$SITE/run
[ -n "$NO_BUILD" ] || dotnet build src/App.vbproj -v q -nologo
[ -f "$SITE/App_Data/app.db" ] || sqlite3 "$SITE/App_Data/app.db" < "$SITE/App_Data/schema.sql"
mkdir -p "$RUN"
cat > "$RUN/nginx.conf" <<CONF
pid $RUN/nginx.pid;
error_log $RUN/nginx.log;
events {}
http {
  access_log off;
  client_body_temp_path $RUN/body; fastcgi_temp_path $RUN/fastcgi; proxy_temp_path $RUN/proxy;
  uwsgi_temp_path $RUN/uwsgi; scgi_temp_path $RUN/scgi;
  server {
    listen 127.0.0.1:$PORT;
    root $SITE;
    location / {
      include /etc/nginx/fastcgi_params;
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
      fastcgi_param PATH_INFO "";
      fastcgi_pass 127.0.0.1:$((PORT + 1000));
    }
  }
}
CONF
fastcgi-mono-server4 /applications=/:"$SITE"/ /socket=tcp:127.0.0.1:$((PORT + 1000)) > "$RUN/fastcgi.log" 2>&1 &
echo $! > "$RUN/fastcgi.pid"
nginx -c "$RUN/nginx.conf" -p "$RUN" -e "$RUN/nginx.log"
for i in $(seq 120); do curl -sf -o /dev/null "http://127.0.0.1:$PORT/signin.aspx" && break; sleep 1; done
echo "Serving http://127.0.0.1:$PORT/remotesessionlauncher/manuallaunch.aspx"
