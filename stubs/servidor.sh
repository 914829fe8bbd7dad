#!/usr/bin/env bash
# Starts what stands in for SQL Server on a machine without it: the machine's PostgreSQL cluster,
# and in the background the TDS stand-in of stubs/SqlServer on 127.0.0.1:1433 (App.config's port),
# which makes a missing database from src/Lavadero.sql. Needs Debian's postgresql and the .NET SDK.
set -e
cd "$(dirname "$0")/.."
cluster=$(pg_lsclusters -h | head -n 1)
[ -n "$cluster" ] || { pg_createcluster 15 main >/dev/null; cluster=$(pg_lsclusters -h | head -n 1); }
set -- $cluster
pg_ctlcluster "$1" "$2" start 2>/dev/null || true
until pg_isready -q -p "$3"; do sleep 0.5; done
su postgres -c "psql -p $3 -tAc \"SELECT 1 FROM pg_roles WHERE rolname = '$(whoami)'\"" | grep -q 1 ||
    su postgres -c "createuser -p $3 -s $(whoami)"
if ! (exec 3<>/dev/tcp/127.0.0.1/1433) 2>/dev/null; then
    dotnet build stubs/SqlServer -o stubs/SqlServer/bin/servidor >/dev/null
    nohup dotnet stubs/SqlServer/bin/servidor/SqlServer.dll src/Lavadero.sql 1433 \
        "Host=/var/run/postgresql;Port=$3;Username=$(whoami);Pooling=false" > stubs/SqlServer/bin/servidor.log 2>&1 &
    until (exec 3<>/dev/tcp/127.0.0.1/1433) 2>/dev/null; do sleep 0.5; done
fi
