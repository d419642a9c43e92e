#!/usr/bin/env bash
# Starts what the programs need, each only when it isn't running yet:
#   mariadb   MariaDB with the VB program's user and database (src/PointOfSale/Database/mariadb.sql)
#   sqlserver the SQL Server stand-in (stubs/SqlServer) on 127.0.0.1:1433, catalogs in $POS_SQL_DATA
#   estimados the estimates web API stand-in (stubs/EstimadosApi) on 127.0.0.1:8089
#   cups      CUPS with the cups-pdf printer "PDF"
# Usage: scripts/services.sh [mariadb] [sqlserver] [estimados] [cups]
set -euo pipefail
cd "$(dirname "$0")/.."
for s in "$@"; do
  case "$s" in
    mariadb)
      mysqladmin ping >/dev/null 2>&1 || service mariadb start >/dev/null
      mysql -e "CREATE USER IF NOT EXISTS 'pos'@'localhost' IDENTIFIED BY 'pos'; CREATE USER IF NOT EXISTS 'pos'@'127.0.0.1' IDENTIFIED BY 'pos'; GRANT ALL PRIVILEGES ON \`pointofsale\`.* TO 'pos'@'localhost', 'pos'@'127.0.0.1'; GRANT ALL PRIVILEGES ON \`pos\_test\_%\`.* TO 'pos'@'localhost', 'pos'@'127.0.0.1';"
      mysql -e "USE pointofsale" 2>/dev/null || { mysql -e "CREATE DATABASE pointofsale CHARACTER SET utf8mb4" && mysql pointofsale < src/PointOfSale/Database/mariadb.sql; }
      ;;
    sqlserver)
      if ! (exec 3<>/dev/tcp/127.0.0.1/1433) 2>/dev/null; then
        data=${POS_SQL_DATA:-$HOME/.pointofsale-sql}
        mkdir -p "$data"
        nohup dotnet stubs/SqlServer/bin/Release/net10.0/SqlServer.dll --port 1433 --data "$data" \
          --scripts src/PointOfSale/Database --user sa --password Pos12345 >"$data/server.log" 2>&1 &
        for i in $(seq 50); do (exec 3<>/dev/tcp/127.0.0.1/1433) 2>/dev/null && break; sleep 0.2; done
      fi
      ;;
    estimados)
      if ! (exec 3<>/dev/tcp/127.0.0.1/8089) 2>/dev/null; then
        data=${POS_ESTIMADOS_DATA:-$HOME/.pointofsale-estimados.json}
        [ -f "$data" ] || cp stubs/EstimadosApi/estimados.json "$data"
        nohup python3 stubs/EstimadosApi/estimados_api.py --port 8089 --data "$data" >"$data.log" 2>&1 &
        for i in $(seq 50); do (exec 3<>/dev/tcp/127.0.0.1/8089) 2>/dev/null && break; sleep 0.2; done
      fi
      ;;
    cups)
      lpstat -r 2>/dev/null | grep -qx "scheduler is running" || cupsd
      for i in $(seq 50); do lpstat -r 2>/dev/null | grep -qx "scheduler is running" && break; sleep 0.2; done
      lpstat -p PDF >/dev/null 2>&1 || lpadmin -p PDF -v cups-pdf:/ -E -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd
      lpadmin -d PDF
      ;;
  esac
done
