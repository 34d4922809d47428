#!/usr/bin/env bash
# Starts the site: builds App.dll into the web root's bin/, creates the database from
# db/schema.sql when it is absent, and serves the web root with Debian's fastcgi-mono-server4
# behind nginx on 127.0.0.1:$PORT until stopped.
# Settings: PORT (default 8080), FCGI_PORT (default PORT + 1000), SITE_ROOT (default web/ here).
set -e
here=$(cd "$(dirname "$0")" && pwd)
port=${PORT:-8080}
fcgi_port=${FCGI_PORT:-$((port + 1000))}
root=$(cd "${SITE_ROOT:-$here/web}" && pwd)
run=${TMPDIR:-/tmp}/travel-site-$port

dotnet build "$here/src" -o "$root/bin" -nologo -v q
mkdir -p "$root/App_Data" "$run"
db=$root/App_Data/Travel_System_Centralized.db
[ -f "$db" ] || sqlite3 "$db" < "$here/db/schema.sql"

cat > "$run/nginx.conf" <<CONF
daemon off;
pid $run/nginx.pid;
events {}
http {
  access_log off;
  client_body_temp_path $run/body;
  fastcgi_temp_path $run/fastcgi;
  proxy_temp_path $run/proxy;
  uwsgi_temp_path $run/uwsgi;
  scgi_temp_path $run/scgi;
  server {
    listen 127.0.0.1:$port;
    root $root;
    location / {
      include /etc/nginx/fastcgi_params;
      fastcgi_param PATH_INFO "";
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
      fastcgi_pass 127.0.0.1:$fcgi_port;
    }
  }
}
CONF

trap 'kill $(jobs -p) 2>/dev/null' EXIT
trap exit INT TERM
fastcgi-mono-server4 /applications=/:"$root" /socket=tcp:127.0.0.1:$fcgi_port &
nginx -e "$run/error.log" -c "$run/nginx.conf" &
echo "The site is at http://127.0.0.1:$port/ :"
echo "  http://127.0.0.1:$port/Admin/ApplicationServicesedit.aspx?ApplicationServiceID=1"
echo "  http://127.0.0.1:$port/Admin/CompanyBranchedit.aspx?BranchID=1"
echo "  http://127.0.0.1:$port/Admin/HomeSectiondelete.aspx?key_m=1&key_m=2"
wait
