#!/usr/bin/env bash
# Stand-in for the Oracle server: starts MariaDB on this machine, creates the database and user
# that src/初期設定.xml names (mt0710 / mt0710) and loads src/MT0710.sql in sql_mode=ORACLE.
# Safe to run twice.
set -euo pipefail
cd "$(dirname "$0")/.."
mariadb-admin ping >/dev/null 2>&1 || service mariadb start
mariadb -e "CREATE DATABASE IF NOT EXISTS mt0710;
  CREATE USER IF NOT EXISTS 'mt0710'@'localhost' IDENTIFIED BY 'mt0710';
  GRANT ALL ON mt0710.* TO 'mt0710'@'localhost';"
if [ -z "$(mariadb -N mt0710 -e "SHOW TABLES LIKE 'SNAME'")" ]; then
  mariadb --init-command="SET sql_mode=ORACLE" mt0710 < src/MT0710.sql
fi
