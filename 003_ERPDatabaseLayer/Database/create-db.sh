#!/bin/sh
# Creates the ERP database afresh from Schema.sql and FixedRows.sql through the SQL Server
# stand-in (stubs/SqlServer), which runs each script as SQL Server runs it (batches split at GO)
# on PostgreSQL. PostgreSQL must be running (PGHOST, PGPORT, PGUSER, PGPASSWORD as the stand-in
# reads them).
# Usage: 003_ERPDatabaseLayer/Database/create-db.sh [DatabaseName]   (default ERPDB, the name the
# Troubleshooter writes into the connection string)
# With BUILDSLOT set, the stand-in is built and run in that slot (bin/$BUILDSLOT/Debug).
set -e
here=$(cd "$(dirname "$0")" && pwd)
root=$(cd "$here/../.." && pwd)
db=${1:-ERPDB}
dotnet build "$root/stubs/SqlServer/SqlServer.vbproj" -nologo -v q >/dev/null
exec dotnet "$root/stubs/SqlServer/bin/${BUILDSLOT:+$BUILDSLOT/}Debug/SqlServer.dll" \
    --script "$db" --fresh "$here/Schema.sql" "$here/FixedRows.sql"
