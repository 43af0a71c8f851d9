#!/usr/bin/env bash
# Builds every part and runs all tests with xunit's console runner from app/, under Mono, against
# the local database servers of stubs/db.
set -e
cd "$(dirname "$0")/.."
dotnet build DBR.sln -nologo -v q
bash stubs/db/start-db.sh
source stubs/env.sh
timeout -k 10 1800 mono app/xunit.console.exe app/DBR.Tests.dll -noshadow -parallel none "$@"
