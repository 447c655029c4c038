#!/usr/bin/env bash
# Starts the program: builds it (when its sources changed), starts the SQL Server stand-in (stubs/SqlServer) on
# 127.0.0.1:14330 with its data file in .datos/ (once: a stand-in already listening there is reused; a new data file
# gets db/schema.sql and db/seed.sql), then runs Proveedores.exe under Mono. It needs a display (a desktop, or Xvfb).
# The stand-in keeps running after the program ends; stop it with: kill $(cat .datos/servidor.pid)
set -euo pipefail
cd "$(dirname "$0")"
puerto=14330
dotnet build Proveedores/Proveedores.vbproj -nologo -v q -clp:ErrorsOnly
dotnet build stubs/SqlServer -c Release -nologo -v q -clp:ErrorsOnly
if ! (exec 3<>"/dev/tcp/127.0.0.1/$puerto") 2>/dev/null; then
  mkdir -p .datos
  : >.datos/servidor.log
  nohup dotnet stubs/SqlServer/bin/Release/net10.0/SqlServer.dll --port "$puerto" --data .datos/proveedores.db \
    </dev/null >.datos/servidor.log 2>&1 &
  echo $! >.datos/servidor.pid
  until grep -q "^Escuchando" .datos/servidor.log; do
    kill -0 $! 2>/dev/null || { cat .datos/servidor.log >&2; exit 1; }
    sleep 0.5
  done
fi
export MONO_IOMAP=all LANG=es_PY.UTF-8
exec mono Proveedores/bin/Debug/net48/Proveedores.exe "$@"
