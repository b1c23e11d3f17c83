#!/usr/bin/env bash
# STAND-IN for the download server: builds the stand-in installer (stubs/Instalador), copies it into
# a folder as each product's <APLICACION>.exe and serves that folder on http://localhost:8080/.
set -e
cd "$(dirname "$0")"
dotnet build Instalador -c Release -o Instalador/bin/servir >/dev/null
mkdir -p descargas
for V_Aplicacion in CONTASOL ESTIMASOL FACTUSOL GESTORSOL NOMINASOL TICTAC_FICHAJE TPVSOL; do
  cp Instalador/bin/servir/Instalador.exe "descargas/$V_Aplicacion.exe"
done
exec python3 -m http.server 8080 --bind 127.0.0.1 --directory descargas
