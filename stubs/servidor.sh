#!/usr/bin/env bash
# Starts what stands in for SQL Server on a machine without it: the machine's PostgreSQL cluster,
# and in the background the TDS stand-in of stubs/SqlServer on 127.0.0.1:1433 (App.config's port),
# which makes a missing database from src/Lavadero.sql. Needs Debian's postgresql and the .NET SDK.
# Use: bash stubs/servidor.sh [database]   (a database named here is dropped, to be made anew)
set -e
cd "$(dirname "$0")/.."
[ -n "$(pg_lsclusters -h)" ] || pg_createcluster "$(ls /usr/lib/postgresql | tail -n 1)" main >/dev/null
read -r version cluster port _ < <(pg_lsclusters -h | head -n 1)
pg_ctlcluster "$version" "$cluster" start >/dev/null 2>&1 || true
until pg_isready -q -p "$port"; do sleep 0.5; done
su postgres -c "psql -p $port -tAc \"SELECT 1 FROM pg_roles WHERE rolname = '$(whoami)'\"" | grep -q 1 ||
    su postgres -c "createuser -p $port -s $(whoami)"
[ -z "$1" ] || dropdb -p "$port" --force --if-exists "${1,,}"
if ! (exec 3<>/dev/tcp/127.0.0.1/1433) 2>/dev/null; then
    dotnet build stubs/SqlServer -o stubs/SqlServer/bin/servidor >/dev/null
    nohup dotnet stubs/SqlServer/bin/servidor/SqlServer.dll src/Lavadero.sql 1433 \
        "Host=/var/run/postgresql;Port=$port;Username=$(whoami);Pooling=false" > stubs/SqlServer/bin/servidor.log 2>&1 &
    until (exec 3<>/dev/tcp/127.0.0.1/1433) 2>/dev/null; do sleep 0.5; done
fi
