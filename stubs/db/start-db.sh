#!/bin/bash
# Local stand-in setup for the database servers DBReflector connects to:
# starts PostgreSQL 15 and MariaDB on loopback only and loads the sample
# database "dbrsample" (user dbr / password dbr) into each.
# Run as root; safe to run again (running servers and loaded data are kept).
# Needs the Debian packages postgresql and mariadb-server (no systemd used).
set -u

HERE="$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)"
PG_VER=15
PG_CLUSTER=main
PG_PORT=5432
MY_PORT=3306
TIMEOUT=60
export PGCLIENTENCODING=UTF8 PGOPTIONS="-c client_min_messages=warning"
cd / || exit 1   # the postgres user may not be able to read the caller's directory

die() { echo "start-db: $*" >&2; exit 1; }

[ "$(id -u)" -eq 0 ] || die "run as root"
for p in postgresql mariadb-server; do
    dpkg-query -W -f='${Status}' "$p" 2>/dev/null | grep -q 'install ok installed' ||
        die "package $p is not installed (apt-get install -y postgresql mariadb-server)"
done

# wait_for NAME COMMAND...: retry COMMAND once a second for up to $TIMEOUT s.
wait_for() {
    local name="$1"; shift
    local i
    for ((i = 0; i < TIMEOUT; i++)); do
        "$@" >/dev/null 2>&1 && return 0
        sleep 1
    done
    die "$name did not answer within ${TIMEOUT}s"
}

# ---------------------------------------------------------------- PostgreSQL
pg_ready() { runuser -u postgres -- pg_isready -q -h localhost -p "$PG_PORT"; }
pg_sql()   { runuser -u postgres -- psql -X -q -v ON_ERROR_STOP=1 -p "$PG_PORT" -d postgres -tAc "$1"; }

if [ ! -f "/etc/postgresql/$PG_VER/$PG_CLUSTER/postgresql.conf" ]; then
    pg_createcluster --encoding=UTF8 --locale=C.UTF-8 -p "$PG_PORT" "$PG_VER" "$PG_CLUSTER" >/dev/null ||
        die "pg_createcluster failed"
fi
install -d -o postgres -g postgres -m 2775 /run/postgresql
if ! pg_ctlcluster "$PG_VER" "$PG_CLUSTER" status >/dev/null 2>&1; then
    pg_ctlcluster -o "-c listen_addresses=localhost" "$PG_VER" "$PG_CLUSTER" start ||
        die "PostgreSQL failed to start (see /var/log/postgresql/postgresql-$PG_VER-$PG_CLUSTER.log)"
fi
wait_for PostgreSQL pg_ready

pg_sql "DO \$\$BEGIN
  IF NOT EXISTS (SELECT 1 FROM pg_roles WHERE rolname = 'dbr') THEN CREATE ROLE dbr LOGIN; END IF;
END\$\$; ALTER ROLE dbr LOGIN PASSWORD 'dbr'; GRANT pg_read_all_settings TO dbr;" || die "PostgreSQL: creating role dbr failed"
if [ -z "$(pg_sql "SELECT 1 FROM pg_database WHERE datname = 'dbrsample'")" ]; then
    pg_sql "CREATE DATABASE dbrsample OWNER dbr ENCODING 'UTF8' LOCALE 'C.UTF-8' TEMPLATE template0" ||
        die "PostgreSQL: creating database dbrsample failed"
fi
if [ -z "$(PGPASSWORD=dbr psql -X -h localhost -p "$PG_PORT" -U dbr -d dbrsample -tAc \
        "SELECT 1 WHERE to_regclass('public.v_employee') IS NOT NULL")" ]; then
    PGPASSWORD=dbr psql -X -q -1 -v ON_ERROR_STOP=1 -h localhost -p "$PG_PORT" -U dbr -d dbrsample \
        -f "$HERE/schema-pg.sql" >/dev/null || die "PostgreSQL: loading schema-pg.sql failed"
fi
echo "PostgreSQL $PG_VER ready: localhost:$PG_PORT database dbrsample (user dbr)"

# ------------------------------------------------------------------- MariaDB
my_ready() { mariadb-admin --protocol=socket ping; }
my_sql()   { mariadb --protocol=socket --default-character-set=utf8mb4 -N -B "$@"; }

if [ ! -d /var/lib/mysql/mysql ]; then
    out="$(mariadb-install-db --user=mysql --datadir=/var/lib/mysql 2>&1)" || die "mariadb-install-db failed: $out"
fi
install -d -o mysql -g root -m 755 /run/mysqld
if ! my_ready >/dev/null 2>&1 && ! pgrep -x mysqld_safe >/dev/null && ! pgrep -x mariadbd >/dev/null; then
    install -d -o mysql -g adm -m 2750 /var/log/mysql
    setsid mysqld_safe --bind-address=127.0.0.1 --port="$MY_PORT" \
        --log-error=/var/log/mysql/error.log </dev/null >/dev/null 2>&1 &
fi
wait_for MariaDB my_ready

my_sql <<'EOF' || die "MariaDB: creating user/database failed"
CREATE DATABASE IF NOT EXISTS dbrsample CHARACTER SET utf8mb4 COLLATE utf8mb4_general_ci;
CREATE USER IF NOT EXISTS 'dbr'@'localhost' IDENTIFIED BY 'dbr';
CREATE USER IF NOT EXISTS 'dbr'@'127.0.0.1' IDENTIFIED BY 'dbr';
ALTER USER 'dbr'@'localhost' IDENTIFIED BY 'dbr';
ALTER USER 'dbr'@'127.0.0.1' IDENTIFIED BY 'dbr';
GRANT ALL PRIVILEGES ON dbrsample.* TO 'dbr'@'localhost';
GRANT ALL PRIVILEGES ON dbrsample.* TO 'dbr'@'127.0.0.1';
EOF
if [ -z "$(my_sql -e "SELECT 1 FROM information_schema.views
        WHERE table_schema = 'dbrsample' AND table_name = 'v_employee'")" ]; then
    mariadb -h 127.0.0.1 -P "$MY_PORT" -u dbr -pdbr --default-character-set=utf8mb4 dbrsample \
        <"$HERE/schema-mariadb.sql" || die "MariaDB: loading schema-mariadb.sql failed"
fi
echo "MariaDB ready: 127.0.0.1:$MY_PORT database dbrsample (user dbr)"
