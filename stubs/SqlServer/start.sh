#!/usr/bin/env bash
# Starts MariaDB and the SQL Server stand-in when they are not running, and creates each named
# database from src/schema.sql when it is missing. Usage: start.sh [database ...] (default: erp)
set -euo pipefail
cd "$(dirname "$0")"
PORT=14330
mariadb-admin ping >/dev/null 2>&1 || service mariadb start
mariadb -e "CREATE USER IF NOT EXISTS 'erp'@'localhost' IDENTIFIED BY 'erp'; CREATE USER IF NOT EXISTS 'erp'@'127.0.0.1' IDENTIFIED BY 'erp'; GRANT ALL ON *.* TO 'erp'@'localhost', 'erp'@'127.0.0.1'"
for db in "${@:-erp}"; do
  mariadb -e "USE $db" 2>/dev/null || { mariadb -e "CREATE DATABASE $db" && mariadb "$db" < ../../src/schema.sql; }
done
if ! (exec 3<>/dev/tcp/127.0.0.1/$PORT) 2>/dev/null; then
  dotnet build -v q . >/dev/null
  nohup dotnet bin/Debug/net10.0/SqlServerStandIn.dll $PORT > /tmp/sqlserver-standin.log 2>&1 &
  for i in $(seq 100); do (exec 3<>/dev/tcp/127.0.0.1/$PORT) 2>/dev/null && break; sleep 0.2; done
fi
