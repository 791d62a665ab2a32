#!/bin/bash
# Starts the built SQL Server stand-in (stubs/SqlServer, TDS on 127.0.0.1:1433 handing SQL to
# MariaDB) in the background unless something already listens on the port, then waits until the
# port answers. Builds nothing: build stubs/SqlServer first.
cd "$(dirname "$0")/.."
PORT=${1:-1433}
up() { (exec 3<>/dev/tcp/127.0.0.1/$PORT) 2>/dev/null; }
if ! up; then
  mkdir -p run
  nohup mono stubs/SqlServer/bin/Debug/SqlServer.exe "$PORT" >run/sqlserver.log 2>&1 &
  for i in $(seq 60); do up && break; sleep 0.5; done
fi
up || { echo "SQL Server stand-in did not start on port $PORT"; exit 1; }
