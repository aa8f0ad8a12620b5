#!/usr/bin/env bash
# Starts MariaDB if it is not running, loads the schema into a fresh database, starts the SQL
# Server stand-in (stubs/SqlServerStandIn) on 127.0.0.1:1433, runs the given command, then stops
# the stand-in, and MariaDB if it started it, so that its files are left closed.
# Example: bash start.sh dotnet test
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
standin= started=
trap '[ -z "$standin" ] || kill $standin; [ -z "$started" ] || service mariadb stop' EXIT
if ! mariadb-admin ping >/dev/null 2>&1; then
  service mariadb start
  started=1
  # A server killed while running can leave its own tables damaged (error 126): repair them.
  mariadb-check -u root --auto-repair --silent mysql
fi
bash 001_CAPADATOS/sql/cargar.sh
dotnet build stubs/SqlServerStandIn -o stubs/SqlServerStandIn/bin/run -v q -nologo > /dev/null
mono stubs/SqlServerStandIn/bin/run/SqlServerStandIn.exe 1433 > standin.log 2>&1 &
standin=$!
for _ in $(seq 100); do (echo > /dev/tcp/127.0.0.1/1433) 2>/dev/null && break; sleep 0.1; done
"$@"
