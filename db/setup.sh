#!/usr/bin/env bash
# db/setup.sh [--reset]: makes the program's database on this machine's PostgreSQL.
# Installs PostgreSQL where it is missing, starts its cluster (with or without systemd), creates the role and
# the database where they are missing and loads db/schema/*.sql, then db/seed/*.sql.
# --reset drops the database and makes it anew. Without it an existing database is kept as long as the
# schema and seed files are the ones it was loaded from; when they changed, it is made anew.
# Settings: db/db.env (FkCom/Db/FkHanbai.udl mirrors them).
set -euo pipefail
shopt -s nullglob
cd "$(dirname "$0")"
. ./db.env
reset=0
[ "${1:-}" = "--reset" ] && reset=1

if ! ls /usr/lib/postgresql/*/bin/pg_ctl >/dev/null 2>&1 || ! command -v pg_lsclusters >/dev/null; then
  apt-get update
  DEBIAN_FRONTEND=noninteractive apt-get install -y postgresql
fi

# The cluster: the one on DB_PORT, else the newest version's "main" (made where missing).
ver=$(ls /usr/lib/postgresql | sort -V | tail -1)
cluster=$(pg_lsclusters -h | awk -v p="$DB_PORT" '$3 == p {print $1" "$2; exit}')
if [ -z "$cluster" ]; then
  if ! pg_lsclusters -h | awk -v v="$ver" '$1 == v && $2 == "main" {f=1} END {exit !f}'; then
    pg_createcluster "$ver" main -p "$DB_PORT" -e UTF8 --locale C.UTF-8 >/dev/null
  fi
  cluster="$ver main"
fi
set -- $cluster
if ! pg_lsclusters -h | awk -v v="$1" -v n="$2" '$1 == v && $2 == n && $4 == "online" {f=1} END {exit !f}'; then
  pg_ctlcluster "$1" "$2" start
fi
port=$(pg_lsclusters -h | awk -v v="$1" -v n="$2" '$1 == v && $2 == n {print $3}')
[ "$port" = "$DB_PORT" ] || { echo "setup.sh: cluster $1/$2 listens on $port, db.env says $DB_PORT" >&2; exit 1; }

su_psql() { runuser -u postgres -- psql -p "$DB_PORT" -X -q -v ON_ERROR_STOP=1 "$@"; }
for i in $(seq 30); do su_psql -c 'SELECT 1' >/dev/null 2>&1 && break; sleep 1; done

# The role and the database.
if [ "$(su_psql -tAc "SELECT 1 FROM pg_roles WHERE rolname = '$DB_USER'")" != 1 ]; then
  su_psql -c "CREATE ROLE $DB_USER LOGIN PASSWORD '$DB_PASSWORD'"
else
  su_psql -c "ALTER ROLE $DB_USER LOGIN PASSWORD '$DB_PASSWORD'"
fi
sum=$(cat /dev/null schema/*.sql seed/*.sql | md5sum | cut -c1-32)
exists=$(su_psql -tAc "SELECT 1 FROM pg_database WHERE datname = '$DB_NAME'")
if [ "$exists" = 1 ] && [ $reset = 0 ]; then
  loaded=$(su_psql -tAc "SELECT shobj_description(oid, 'pg_database') FROM pg_database WHERE datname = '$DB_NAME'")
  [ "$loaded" = "$sum" ] && { echo "setup.sh: database $DB_NAME is up to date"; exit 0; }
  echo "setup.sh: the schema or seed files changed: making $DB_NAME anew"
fi
[ "$exists" = 1 ] && su_psql -c "DROP DATABASE $DB_NAME WITH (FORCE)"
su_psql -c "CREATE DATABASE $DB_NAME OWNER $DB_USER ENCODING 'UTF8' LC_COLLATE 'C.UTF-8' LC_CTYPE 'C.UTF-8' TEMPLATE template0"

# Schema, then seed, as the program's role over TCP (as the programs connect), in one transaction.
files=()
for f in schema/*.sql seed/*.sql; do files+=(-f "$f"); done
if [ ${#files[@]} -gt 0 ]; then
  PGPASSWORD="$DB_PASSWORD" psql -h "$DB_HOST" -p "$DB_PORT" -U "$DB_USER" -d "$DB_NAME" -X -q \
    -v ON_ERROR_STOP=1 --single-transaction "${files[@]}"
fi
su_psql -c "COMMENT ON DATABASE $DB_NAME IS '$sum'"
echo "setup.sh: database $DB_NAME made on port $DB_PORT"
