#!/bin/bash
# Starts the SQL Server stand-in (MariaDB, settings in my.cnf) on 127.0.0.1:3306 with its own data
# folder, creates the database dbo and the user the connection strings name, and loads the schema
# of 004_CaldeVo/db. Run it as root; it starts the server only when none answers, and always
# recreates the database dbo.
set -e
export PATH="$PATH:/usr/sbin:/sbin"
here="$(cd "$(dirname "$0")" && pwd)"
root="$(cd "$here/../.." && pwd)"
data="${STANDIN_DB_DATA:-/tmp/standin-mariadb}"
if ! mariadb-admin --protocol=tcp -h127.0.0.1 -uroot ping >/dev/null 2>&1; then
  if [ ! -d "$data/mysql" ]; then
    mkdir -p "$data"; chown mysql:mysql "$data" 2>/dev/null || true
    mariadb-install-db --defaults-file="$here/my.cnf" --datadir="$data" --user=mysql --auth-root-authentication-method=normal >/dev/null
  fi
  mkdir -p /run/mysqld; chown mysql:mysql /run/mysqld 2>/dev/null || true
  (mariadbd --defaults-file="$here/my.cnf" --datadir="$data" --user=mysql --socket="$data.sock" >"$data.log" 2>&1 &)
  for i in $(seq 1 60); do
    mariadb-admin --protocol=tcp -h127.0.0.1 -uroot ping >/dev/null 2>&1 && break
    sleep 1
  done
fi
mariadb --protocol=tcp -h127.0.0.1 -uroot <<SQL
DROP DATABASE IF EXISTS dbo;
CREATE DATABASE dbo;
CREATE USER IF NOT EXISTS 'caldevo'@'127.0.0.1' IDENTIFIED BY 'caldevo';
CREATE USER IF NOT EXISTS 'caldevo'@'localhost' IDENTIFIED BY 'caldevo';
GRANT ALL PRIVILEGES ON *.* TO 'caldevo'@'127.0.0.1' WITH GRANT OPTION;
GRANT ALL PRIVILEGES ON *.* TO 'caldevo'@'localhost' WITH GRANT OPTION;
SQL
for f in "$here"/functions.sql "$root"/004_CaldeVo/db/*.sql; do
  [ -f "$f" ] && mariadb --protocol=tcp -h127.0.0.1 -uroot dbo < "$f"
done
echo "stand-in database up on 127.0.0.1:3306"
