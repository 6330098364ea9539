#!/usr/bin/env bash
# Starts this project's private MariaDB server (the stand-in for the suite's Oracle server) on
# 127.0.0.1:${H0315MH_DB_PORT:-3316}, its data directory in db/data (git-ignored), and loads
# schema.sql and data.sql afresh. "db/server.sh stop" stops it.
set -euo pipefail
cd "$(dirname "$0")"
DATA="$PWD/data"; SOCK="$DATA/mysqld.sock"; PORT="${H0315MH_DB_PORT:-3316}"
sql() { mariadb --no-defaults --socket="$SOCK" -uroot "$@"; }
if [ "${1:-}" = stop ]; then
  mariadb-admin --no-defaults --socket="$SOCK" -uroot shutdown 2>/dev/null || true; exit 0
fi
if ! mariadb-admin --no-defaults --socket="$SOCK" -uroot ping >/dev/null 2>&1; then
  [ -d "$DATA/mysql" ] || mariadb-install-db --no-defaults --datadir="$DATA" --user="$(whoami)" \
    --auth-root-authentication-method=normal >/dev/null
  mariadbd --no-defaults --datadir="$DATA" --socket="$SOCK" --port="$PORT" --bind-address=127.0.0.1 \
    --user="$(whoami)" --pid-file="$DATA/mysqld.pid" --log-error="$DATA/error.log" 2>/dev/null &
  for _ in $(seq 60); do
    mariadb-admin --no-defaults --socket="$SOCK" -uroot ping >/dev/null 2>&1 && break; sleep 0.5
  done
fi
sql -e "CREATE DATABASE IF NOT EXISTS H0315MH CHARACTER SET utf8mb4;
  CREATE USER IF NOT EXISTS 'h0315mh'@'127.0.0.1' IDENTIFIED BY 'h0315mh';
  GRANT ALL ON H0315MH.* TO 'h0315mh'@'127.0.0.1';"
sql H0315MH < schema.sql
sql H0315MH < data.sql
