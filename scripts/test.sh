#!/usr/bin/env bash
# Installs what is missing, builds everything, starts the services the tests need, and runs the
# library's VB tests and the app's C# tests under Mono. Ends with "N passed, N failed".
set -e
raiz="$(cd "$(dirname "$0")/.." && pwd)"
cd "$raiz"
bash scripts/instalar.sh
bash scripts/compilar.sh
bash scripts/servicios.sh
mysql --protocol=tcp -h127.0.0.1 -P13306 -uroot evtato < 001_AdminEvtatoMagento/tests/datos.sql
paquetes="$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')"
runner="$paquetes/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe"
pasaron=0; fallaron=0
vb=002_FuncionesGenerales10/tests/bin/Debug/net48/FuncionesGenerales10.Tests.dll
# WebForms controls switch Mono's ConfigurationManager to the web configuration, so the tests
# that bind them run in a process of their own.
for corrida in "$vb -notrait Controles=WebForms" "$vb -trait Controles=WebForms" \
               "001_AdminEvtatoMagento/tests/bin/Debug/net48/AdminEvtatoMagento.Tests.dll"; do
  set -- $corrida
  prueba=$1; shift
  salida="$(cd "$(dirname "$prueba")" && MONO_IOMAP=all timeout 900 mono "$runner" "$(basename "$prueba")" "$@" -nologo 2>&1)" || true
  echo "$salida"
  resumen="$(echo "$salida" | grep -E 'Total: [0-9]+' | tail -1)"
  if [ -z "$resumen" ]; then fallaron=$((fallaron + 1)); continue; fi
  total=$(echo "$resumen" | sed -E 's/.*Total: ([0-9]+).*/\1/')
  errores=$(echo "$resumen" | sed -E 's/.*Errors: ([0-9]+).*/\1/')
  fallidas=$(echo "$resumen" | sed -E 's/.*Failed: ([0-9]+).*/\1/')
  omitidas=$(echo "$resumen" | sed -E 's/.*Skipped: ([0-9]+).*/\1/')
  pasaron=$((pasaron + total - errores - fallidas - omitidas))
  fallaron=$((fallaron + errores + fallidas))
done
echo "$pasaron passed, $fallaron failed"
[ "$fallaron" -eq 0 ]
