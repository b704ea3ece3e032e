#!/bin/bash
# Installs what is missing, starts a private MariaDB with schema.sql (and any SQL files given),
# builds the page and serves it through fastcgi-mono-server4 behind nginx, all on 127.0.0.1.
set -e
cd "$(dirname "$0")"
R=$PWD/.run; S=$R/site/LinkOtherSystemReports
dpkg -s mono-runtime libmono-system-web4.0-cil mono-fastcgi-server4 nginx-light mariadb-server >/dev/null 2>&1 ||
  { apt-get update && apt-get install -y mono-runtime libmono-system-web4.0-cil mono-fastcgi-server4 nginx-light mariadb-server; }
for p in "$R"/*.pid; do [ -f "$p" ] && kill "$(cat "$p")" 2>/dev/null || true; done
sleep 1; rm -rf "$R"; mkdir -p "$S"
mariadb-install-db --user=root --datadir="$R/db" --auth-root-authentication-method=normal >/dev/null 2>&1
mariadbd --user=root --datadir="$R/db" --socket="$R/db.sock" --port=13306 --bind-address=127.0.0.1 --pid-file="$R/db.pid" >"$R/db.log" 2>&1 &
until mariadb -S "$R/db.sock" -u root -e 'SELECT 1' >/dev/null 2>&1; do kill -0 $! || { cat "$R/db.log"; exit 1; }; sleep 1; done
mariadb -S "$R/db.sock" -u root -e "DROP USER IF EXISTS ''@'localhost', ''@'$(hostname)'; CREATE DATABASE backoffice;
  CREATE USER backoffice@'127.0.0.1' IDENTIFIED BY 'backoffice'; GRANT ALL ON backoffice.* TO backoffice@'127.0.0.1';"
cat schema.sql "$@" | mariadb -S "$R/db.sock" -u root backoffice
dotnet build src/App.vbproj -o "$S/bin" >"$R/build.log" || { cat "$R/build.log"; exit 1; }
cp src/prepaidreportrefund.aspx src/web.config src/Language01.xml "$S/"; cp -r StyleSheet "$R/site/"
MONO_IOMAP=all fastcgi-mono-server4 /applications=/:"$S" /socket=tcp:127.0.0.1:19000 >"$R/fcgi.log" 2>&1 &
echo $! >"$R/fcgi.pid"
cat >"$R/nginx.conf" <<END
daemon off; pid $R/nginx.pid; error_log $R/nginx.log;
events {}
http { access_log off; client_body_temp_path $R/tmp; fastcgi_temp_path $R/tmp; proxy_temp_path $R/tmp; uwsgi_temp_path $R/tmp; scgi_temp_path $R/tmp;
  server { listen 127.0.0.1:18080; location / { root $S; fastcgi_pass 127.0.0.1:19000; include /etc/nginx/fastcgi_params;
    fastcgi_param PATH_INFO ""; fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name; } } }
END
nginx -c "$R/nginx.conf" 2>>"$R/nginx.log" &
echo "http://127.0.0.1:18080/prepaidreportrefund.aspx"
