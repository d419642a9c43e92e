#!/usr/bin/env bash
# Starts the C# point of sale: builds it and the SQL Server stand-in, starts the stand-in
# (and CUPS, the printer) when they aren't running, then runs the program under Mono.
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build -c Release stubs/SqlServer/SqlServer.csproj >/dev/null
dotnet build src/PointOfSale/PointOfSale.csproj >/dev/null
bash scripts/services.sh sqlserver cups
cd src/PointOfSale/bin/Debug/net48
LANG=en_GB.UTF-8 MONO_IOMAP=all exec mono PointOfSale.exe
