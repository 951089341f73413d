#!/bin/bash
# Stand-in for SQL Server: starts PostgreSQL (Debian's cluster 15/main) and the TDS listener of this folder
# when they are not running, and waits until the listener answers. Settings: sqlserver.ini here.
set -e
here="$(cd "$(dirname "$0")" && pwd)"
setting() { sed -n "s/^$1=//p" "$here/sqlserver.ini" | tail -1; }
listen="$(setting Listen)"; port="$(setting Port)"
answers() { (exec 3<>"/dev/tcp/$1/$2") 2>/dev/null; }
as_postgres() { if [ "$(id -u)" = 0 ]; then runuser -u postgres -- "$@"; else sudo -n -u postgres "$@"; fi; }

# PostgreSQL, and the role the stand-in logs in with (password auth on 127.0.0.1, as Debian sets it up).
if ! answers 127.0.0.1 5432; then
  command -v pg_ctlcluster >/dev/null || { echo "PostgreSQL is not installed (apt-get install postgresql)" >&2; exit 1; }
  pg_ctlcluster 15 main start
fi
as_postgres psql -qAtc "SELECT 1 FROM pg_roles WHERE rolname = 'sqlserver'" | grep -q 1 ||
  as_postgres psql -qc "CREATE ROLE sqlserver LOGIN CREATEDB PASSWORD 'sqlserver'"

# The listener: built and started in the background when nothing answers on its port.
if ! answers "$listen" "$port"; then
  dotnet build "$here/SqlServer.csproj" -c Release --nologo -v q -o "$here/bin/run" >/dev/null
  setsid nohup dotnet "$here/bin/run/SqlServer.dll" >"$here/bin/sqlserver.log" 2>&1 < /dev/null &
  for i in $(seq 1 60); do answers "$listen" "$port" && break; sleep 0.5; done
  answers "$listen" "$port" || { echo "SQL Server stand-in did not start; see $here/bin/sqlserver.log" >&2; exit 1; }
fi
echo "SQL Server stand-in on $listen,$port (PostgreSQL on 127.0.0.1:5432)"
