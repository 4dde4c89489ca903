#!/usr/bin/env bash
# Starts a throwaway MariaDB on 127.0.0.1 and loads the program's schema into database "talleto".
# Usage: startdb.sh [DATADIR] [PORT]   - prints the ODBC connection string for TALLETO's -o switch.
set -e
here=$(cd "$(dirname "$0")" && pwd)
dir=${1:-/tmp/talleto-db}
port=${2:-3307}
if [ ! -d "$dir/mysql" ]; then
  mkdir -p "$dir"
  mariadb-install-db --no-defaults --datadir="$dir" --user=root --auth-root-authentication-method=normal --skip-test-db > "$dir.install.log" 2>&1
fi
if ! mariadb-admin --no-defaults --socket="$dir/sock" -uroot ping > /dev/null 2>&1; then
  (mariadbd --no-defaults --datadir="$dir" --socket="$dir/sock" --port="$port" --bind-address=127.0.0.1 \
    --user=root --skip-name-resolve --sql-mode=NO_ENGINE_SUBSTITUTION > "$dir.log" 2>&1 &)
  for i in $(seq 1 60); do
    mariadb-admin --no-defaults --socket="$dir/sock" -uroot ping > /dev/null 2>&1 && break
    sleep 0.5
  done
fi
mariadb --no-defaults --socket="$dir/sock" -uroot <<SQL
DROP DATABASE IF EXISTS talleto;
CREATE DATABASE talleto CHARACTER SET utf8mb4;
CREATE USER IF NOT EXISTS 'talleto'@'127.0.0.1' IDENTIFIED BY 'talleto';
GRANT ALL ON talleto.* TO 'talleto'@'127.0.0.1';
SQL
mariadb --no-defaults --socket="$dir/sock" -uroot talleto < "$here/schema.sql"
echo "Provider=MSDASQL;Driver={MariaDB Unicode};Server=127.0.0.1;Port=$port;Database=talleto;User=talleto;Password=talleto;InitStmt=SET SESSION sql_mode=CONCAT(@@sql_mode,',MSSQL');"
