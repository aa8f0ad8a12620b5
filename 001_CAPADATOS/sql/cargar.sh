#!/usr/bin/env bash
# Loads the schema into a fresh MariaDB database: creates the database and the login that
# Drabevio.dll names, then runs the numbered SQL files in order.
set -euo pipefail
cd "$(dirname "$0")"
mariadb -u root <<'SQL'
DROP DATABASE IF EXISTS BDVENTAS;
CREATE DATABASE BDVENTAS CHARACTER SET utf8mb4;
CREATE OR REPLACE USER 'usrventas'@'localhost' IDENTIFIED BY 'Ventas2026';
GRANT ALL ON BDVENTAS.* TO 'usrventas'@'localhost';
SQL
for f in [0-9][0-9]_*.sql; do
  mariadb -u root BDVENTAS < "$f"
done
