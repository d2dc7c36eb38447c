#!/bin/bash
# Creates the order database on this machine's MariaDB (starting the server if it isn't running), its user and
# tables, and loads the sample data. Names match My.Resources (Database/UserID/Password). Run as root.
set -e
cd "$(dirname "$0")"
if ! mysqladmin ping >/dev/null 2>&1; then
  service mariadb start >/dev/null 2>&1 || { (mysqld_safe >/dev/null 2>&1 &); for i in $(seq 30); do mysqladmin ping >/dev/null 2>&1 && break; sleep 1; done; }
fi
mysql -uroot <<SQL
DROP DATABASE IF EXISTS calveza;
CREATE DATABASE calveza;
CREATE USER IF NOT EXISTS 'welmelix'@'localhost' IDENTIFIED BY 'welmelix';
GRANT ALL ON calveza.* TO 'welmelix'@'localhost';
SQL
mysql -uroot calveza < schema.sql
mysql -uroot calveza < sample.sql
echo "order database calveza ready"
