#!/usr/bin/env bash
# Builds both programs, the stand-ins and the test projects.
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build -c Release stubs/SqlServer/SqlServer.csproj
dotnet build src/PointOfSale/PointOfSale.csproj
dotnet build src/App.vbproj
dotnet build tests/PointOfSale.Tests/PointOfSale.Tests.csproj
dotnet build tests/App.Tests/App.Tests.vbproj
