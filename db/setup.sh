#!/usr/bin/env bash
# Starts the local MariaDB, makes the user and database of the settings, and loads db/schema.sql
# into that database when it has no tables yet.
set -euo pipefail
cd "$(dirname "$0")"
: "${POS_DB_NAME:=pos}" "${POS_DB_USER:=pos}" "${POS_DB_PASSWORD:=pos}"
mariadb -e "SELECT 1" >/dev/null 2>&1 || service mariadb start >/dev/null
mariadb -e "CREATE USER IF NOT EXISTS '$POS_DB_USER'@'localhost' IDENTIFIED BY '$POS_DB_PASSWORD';
  GRANT ALL ON *.* TO '$POS_DB_USER'@'localhost';
  CREATE DATABASE IF NOT EXISTS $POS_DB_NAME CHARACTER SET utf8mb4"
if [ "$(mariadb -N -e "SELECT COUNT(*) FROM information_schema.TABLES WHERE TABLE_SCHEMA='$POS_DB_NAME'")" = 0 ]; then
  mariadb "$POS_DB_NAME" < schema.sql
fi
