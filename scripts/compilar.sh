#!/usr/bin/env bash
# Builds the library, the app, the stand-ins, the example and the tests.
set -e
cd "$(dirname "$0")/.."
for p in 001_AdminEvtatoMagento/src/AdminEvtatoMagento.csproj stubs/sqlserver/SqlServerStandIn.csproj stubs/tinypng/TinyPngStandIn.csproj \
         002_FuncionesGenerales10/ejemplo/Ejemplo.vbproj \
         002_FuncionesGenerales10/tests/FuncionesGenerales10.Tests.vbproj 001_AdminEvtatoMagento/tests/AdminEvtatoMagento.Tests.csproj; do
  dotnet build -nologo -v q -clp:NoSummary "$p"
done
