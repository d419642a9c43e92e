#!/usr/bin/env bash
# Starts the VB purchases and stock program: builds it, starts MariaDB (with the program's
# database), the estimates web API stand-in and CUPS when they aren't running, then runs it under Mono.
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build src/App.vbproj >/dev/null
bash scripts/services.sh mariadb estimados cups
mkdir -p "$HOME/Desktop"  # Mono's file dialog opens in it
cd src/bin/Debug/net48
MONO_IOMAP=all exec mono App.exe
