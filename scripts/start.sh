#!/usr/bin/env bash
# Installs what is missing, builds, starts MariaDB and the stand-ins, then hosts the app with
# fastcgi-mono-server4 (127.0.0.1:9000) behind nginx: http://127.0.0.1:8080/api/...
set -e
raiz="$(cd "$(dirname "$0")/.." && pwd)"
cd "$raiz"
bash scripts/instalar.sh
bash scripts/compilar.sh
bash scripts/servicios.sh
run="$raiz/run"
app="$raiz/001_AdminEvtatoMagento/src"
mkdir -p "$run/nginx"
cat > "$run/nginx.conf" <<CONF
worker_processes 1;
pid $run/nginx.pid;
error_log $run/nginx-error.log;
events { worker_connections 256; }
http {
  access_log $run/nginx-access.log;
  client_body_temp_path $run/nginx; fastcgi_temp_path $run/nginx; proxy_temp_path $run/nginx;
  uwsgi_temp_path $run/nginx; scgi_temp_path $run/nginx;
  server {
    listen 127.0.0.1:8080;
    root $app;
    location / {
      include /etc/nginx/fastcgi_params;
      fastcgi_param PATH_INFO "";
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
      fastcgi_pass 127.0.0.1:9000;
    }
  }
}
CONF
if ! (exec 3<>/dev/tcp/127.0.0.1/9000) 2>/dev/null; then
  (cd "$app" && MONO_IOMAP=all fastcgi-mono-server4 /applications=/:"$app" /socket=tcp:127.0.0.1:9000 >"$run/fastcgi.log" 2>&1 &)
fi
if [ -f "$run/nginx.pid" ] && kill -0 "$(cat "$run/nginx.pid")" 2>/dev/null; then
  nginx -c "$run/nginx.conf" -s reload
else
  nginx -c "$run/nginx.conf"
fi
echo "App: http://127.0.0.1:8080/api/MarcasSitio"
