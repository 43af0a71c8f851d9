#!/usr/bin/env bash
# Starts DBReflector: the local database servers of stubs/db, an X display, then app/DBR.exe.
# Build first with: dotnet build DBR.sln
set -e
cd "$(dirname "$0")"
bash stubs/db/start-db.sh
source stubs/env.sh
exec mono app/DBR.exe "$@"
