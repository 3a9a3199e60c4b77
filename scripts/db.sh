#!/usr/bin/env bash
# Starts MariaDB on 127.0.0.1:3306 if it is not running, creates database ya0209 and user
# ya0209/ya0209, and (re)loads db/schema.sql and db/data.sql in Oracle mode.
set -euo pipefail
cd "$(dirname "$0")/.."
SUDO=""; [ "$(id -u)" -eq 0 ] || SUDO="sudo"

if ! $SUDO mysqladmin ping --silent >/dev/null 2>&1; then
  $SUDO service mariadb start >/dev/null 2>&1 || {
    $SUDO mkdir -p /run/mysqld && $SUDO chown mysql:mysql /run/mysqld
    [ -d /var/lib/mysql/mysql ] || $SUDO mariadb-install-db --user=mysql >/dev/null
    $SUDO sh -c 'nohup mysqld_safe --bind-address=127.0.0.1 --port=3306 >/dev/null 2>&1 &'
  }
  for _ in $(seq 1 60); do
    $SUDO mysqladmin ping --silent >/dev/null 2>&1 && break
    sleep 0.5
  done
fi

$SUDO mysql -uroot <<'SQL'
CREATE DATABASE IF NOT EXISTS ya0209 CHARACTER SET utf8mb4 COLLATE utf8mb4_bin;
CREATE USER IF NOT EXISTS 'ya0209'@'127.0.0.1' IDENTIFIED BY 'ya0209';
CREATE USER IF NOT EXISTS 'ya0209'@'localhost' IDENTIFIED BY 'ya0209';
GRANT ALL PRIVILEGES ON ya0209.* TO 'ya0209'@'127.0.0.1';
GRANT ALL PRIVILEGES ON ya0209.* TO 'ya0209'@'localhost';
FLUSH PRIVILEGES;
SQL

# --keep (the start command) leaves a loaded database as it is.
if [ "${1:-}" = --keep ] && $SUDO mysql -uroot ya0209 -e 'SELECT 1 FROM SYSTM' >/dev/null 2>&1; then exit 0; fi
{ echo "SET sql_mode='ORACLE';"; cat db/schema.sql db/data.sql; } | $SUDO mysql -uroot --default-character-set=utf8mb4 ya0209
echo "database ya0209 ready on 127.0.0.1:3306"
