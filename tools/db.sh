#!/usr/bin/env bash
# Starts the project's own MariaDB on localhost:3307 (data in .db/, git-ignored) unless it runs,
# and creates the database "dorvolio" from the parts' sql/*.sql files when it is missing.
# With --reset the database is always created anew (the tests use it).
set -euo pipefail
root=$(cd "$(dirname "$0")/.." && pwd)
db=$root/.db
sock=$db/mysqld.sock
sql() { mariadb --no-defaults --socket="$sock" -uroot "$@"; }

if ! mariadb-admin --no-defaults --socket="$sock" -uroot ping >/dev/null 2>&1; then
  mkdir -p "$db"
  [ -d "$db/data/mysql" ] || mariadb-install-db --no-defaults --user=root --datadir="$db/data" --auth-root-authentication-method=socket >"$db/install.log" 2>&1
  mariadbd --no-defaults --user=root --datadir="$db/data" --socket="$sock" --port=3307 --bind-address=127.0.0.1 \
    --pid-file="$db/mysqld.pid" --log-error="$db/error.log" >/dev/null 2>&1 &
  for _ in $(seq 60); do mariadb-admin --no-defaults --socket="$sock" -uroot ping >/dev/null 2>&1 && break; sleep 1; done
fi

if [ "${1:-}" = "--reset" ] || ! sql -e "USE dorvolio" 2>/dev/null; then
  sql -e "DROP DATABASE IF EXISTS dorvolio; CREATE DATABASE dorvolio;
    CREATE USER IF NOT EXISTS 'dorvolio'@'localhost' IDENTIFIED BY 'dorvolio';
    CREATE USER IF NOT EXISTS 'dorvolio'@'127.0.0.1' IDENTIFIED BY 'dorvolio';
    GRANT ALL ON dorvolio.* TO 'dorvolio'@'localhost'; GRANT ALL ON dorvolio.* TO 'dorvolio'@'127.0.0.1';"
  for part in CustomClass Lib5 SCHOOL IE Lib1 MT POS Rep1; do for f in "$root/$part"/sql/*.sql; do sql dorvolio < "$f"; done; done
fi
