#!/bin/bash
# Serves src/ at http://127.0.0.1:$PORT/ (8080 by default): fastcgi-mono-server4 on $PORT+1
# behind nginx. Runs in the foreground; ending it ends both servers.
set -e
cd "$(dirname "$0")"
PORT=${PORT:-8080}
SITE=$PWD/src
RUN=$(mktemp -d)
dotnet build src/App.vbproj -nologo -v q
mkdir -p src/App_Data /tmp/cydetec-mail
[ -f src/App_Data/aspnetdb.sqlite ] || sqlite3 src/App_Data/aspnetdb.sqlite < stubs/aspnetdb.sql
cat > "$RUN/nginx.conf" <<CONF
daemon off; user root; pid $RUN/nginx.pid; error_log $RUN/error.log;
events {}
http {
  access_log off; client_body_temp_path $RUN;
  server {
    listen 127.0.0.1:$PORT; root $SITE;
    location / {
      fastcgi_pass 127.0.0.1:$((PORT + 1)); include /etc/nginx/fastcgi_params;
      fastcgi_param PATH_INFO ""; fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
    }
  }
}
CONF
trap 'kill $(jobs -p) 2>/dev/null' EXIT
trap exit INT TERM
fastcgi-mono-server4 /applications=/:"$SITE" /socket=tcp:127.0.0.1:$((PORT + 1)) &
nginx -c "$RUN/nginx.conf" &
wait
