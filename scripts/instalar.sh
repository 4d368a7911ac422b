#!/usr/bin/env bash
# Installs the Debian packages the project needs (Mono, the FastCGI host, nginx, MariaDB) where missing.
set -e
paquetes="mono-complete mono-fastcgi-server4 nginx-light mariadb-server"
falta=""
for p in $paquetes; do dpkg -s "$p" >/dev/null 2>&1 || falta="$falta $p"; done
if [ -n "$falta" ]; then
  apt-get update -qq
  DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $falta >/dev/null
fi
