#!/usr/bin/env bash
# Starts a MariaDB server for the program on 127.0.0.1:3306 (if none answers there), creates the
# database and user that the program's settings name, and loads the model's schema.
# Settings: Server 127.0.0.1, Database $DB_NAME, User $DB_USER, Password $DB_PASSWORD.
set -eu
here=$(cd "$(dirname "$0")/.." && pwd)
DATADIR=${MARIADB_DATADIR:-/var/lib/ralbetor-mariadb}
DB_NAME=${DB_NAME:-ralbetor}
DB_USER=${DB_USER:-ralbetor}
DB_PASSWORD=${DB_PASSWORD:-ralbetor}
CNF="$DATADIR.cnf"

if ! mariadb-admin --protocol=tcp -h 127.0.0.1 -P 3306 -u root ping >/dev/null 2>&1 &&
   ! mariadb-admin -u root ping >/dev/null 2>&1; then
  cat > "$CNF" <<CNF
[mysqld]
datadir=$DATADIR
socket=$DATADIR/mysqld.sock
pid-file=$DATADIR/mysqld.pid
port=3306
bind-address=127.0.0.1
skip-name-resolve
[client]
socket=$DATADIR/mysqld.sock
CNF
  if [ ! -d "$DATADIR/mysql" ]; then
    mkdir -p "$DATADIR"
    chown mysql:mysql "$DATADIR"
    mariadb-install-db --defaults-file="$CNF" --user=mysql --datadir="$DATADIR" >/dev/null
  fi
  mariadbd --defaults-file="$CNF" --user=mysql >"$DATADIR.log" 2>&1 &
  for _ in $(seq 1 60); do
    mariadb-admin --defaults-file="$CNF" -u root ping >/dev/null 2>&1 && break
    sleep 1
  done
fi
client="mariadb -u root"
[ -S "$DATADIR/mysqld.sock" ] && client="mariadb --defaults-file=$CNF -u root"
# MySql.Data 6.9 needs the old UTF-8 and collation behaviour of MariaDB 10.11.
$client <<SQL
SET GLOBAL old_mode = 'UTF8_IS_UTF8MB3,NO_NULL_COLLATION_IDS';
CREATE DATABASE IF NOT EXISTS \`$DB_NAME\`;
CREATE USER IF NOT EXISTS '$DB_USER'@'localhost' IDENTIFIED BY '$DB_PASSWORD';
CREATE USER IF NOT EXISTS '$DB_USER'@'127.0.0.1' IDENTIFIED BY '$DB_PASSWORD';
GRANT ALL PRIVILEGES ON \`$DB_NAME\`.* TO '$DB_USER'@'localhost';
GRANT ALL PRIVILEGES ON \`$DB_NAME\`.* TO '$DB_USER'@'127.0.0.1';
SQL
$client "$DB_NAME" < "$here/JalveTia/src/RalbeTorModel.sql"
echo "MariaDB is ready: Server 127.0.0.1, Database $DB_NAME, User $DB_USER"
