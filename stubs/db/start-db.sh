#!/usr/bin/env bash
# STAND-IN for the merchandise-management system's database: starts a local MariaDB
# (127.0.0.1 only, lower_case_table_names=1), (re)creates the database from schema.sql and
# data.sql, creates a user, and registers MariaDB Connector/ODBC with unixODBC under the
# driver name the program uses ("MySQL ODBC 3.51 Driver").
# Idempotent: a re-run reuses the running server (or the datadir) and resets the data.
#
# Environment (defaults):
#   BRINEBEX_DB_DIR=/tmp/brinebex-db   datadir, socket, log, pid file live here
#   BRINEBEX_DB_PORT=3306
#   BRINEBEX_DB_NAME=syrinex_wawi_db
#   BRINEBEX_DB_USER=brinebex  BRINEBEX_DB_PASSWORD=brinebex
# Needs: mariadb-server, odbc-mariadb, unixodbc (Debian 12). Run as root.
set -euo pipefail

HERE="$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)"
BASE="${BRINEBEX_DB_DIR:-/tmp/brinebex-db}"
PORT="${BRINEBEX_DB_PORT:-3306}"
DB="${BRINEBEX_DB_NAME:-syrinex_wawi_db}"
DBUSER="${BRINEBEX_DB_USER:-brinebex}"
DBPASS="${BRINEBEX_DB_PASSWORD:-brinebex}"
ODBC_NAME="MySQL ODBC 3.51 Driver"

DATADIR="$BASE/data"
SOCK="$BASE/mysqld.sock"
LOG="$BASE/mariadbd.log"
PIDFILE="$BASE/mariadbd.pid"

die() { echo "start-db.sh: $*" >&2; exit 1; }
for b in mariadbd mariadb mariadb-install-db mariadb-admin odbcinst; do
  command -v "$b" >/dev/null 2>&1 || die "'$b' not found (apt-get install mariadb-server odbc-mariadb unixodbc)"
done

sql_root() { mariadb --no-defaults --default-character-set=utf8mb4 -S "$SOCK" -uroot "$@"; }
ping_db() { mariadb-admin --no-defaults -S "$SOCK" -uroot --connect-timeout=2 ping >/dev/null 2>&1; }

mkdir -p "$BASE"

# 1. Server
if ping_db; then
  echo "MariaDB already running (socket $SOCK), reloading data only."
else
  if [ ! -d "$DATADIR/mysql" ]; then
    echo "Initialising datadir $DATADIR ..."
    mkdir -p "$DATADIR"
    mariadb-install-db --no-defaults --datadir="$DATADIR" --user=root \
      --auth-root-authentication-method=normal --lower-case-table-names=1 >>"$LOG" 2>&1 \
      || die "mariadb-install-db failed, see $LOG"
  fi
  if (exec 3<>"/dev/tcp/127.0.0.1/$PORT") 2>/dev/null; then
    die "port $PORT on 127.0.0.1 is taken by another process (set BRINEBEX_DB_PORT)"
  fi
  echo "Starting mariadbd on 127.0.0.1:$PORT (log $LOG) ..."
  setsid nohup mariadbd --no-defaults --datadir="$DATADIR" --socket="$SOCK" \
    --port="$PORT" --bind-address=127.0.0.1 --user=root --lower-case-table-names=1 \
    --pid-file="$PIDFILE" --log-error="$LOG" \
    --character-set-server=utf8mb4 --collation-server=utf8mb4_general_ci \
    </dev/null >>"$LOG" 2>&1 &
  for _ in $(seq 1 60); do
    ping_db && break
    sleep 1
  done
  ping_db || die "MariaDB did not answer within 60 s, see $LOG"
fi

LCTN="$(sql_root -N -e 'SELECT @@lower_case_table_names')"
[ "$LCTN" = "1" ] || die "server runs with lower_case_table_names=$LCTN (datadir $DATADIR was not created by this script?)"

# 2. Database, user, data (drop and recreate, so a re-run resets the data)
esc() { printf '%s' "$1" | sed "s/'/''/g"; }
sql_root <<SQL
DROP DATABASE IF EXISTS \`$DB\`;
CREATE DATABASE \`$DB\` CHARACTER SET utf8mb4 COLLATE utf8mb4_general_ci;
CREATE USER IF NOT EXISTS '$(esc "$DBUSER")'@'127.0.0.1' IDENTIFIED BY '$(esc "$DBPASS")';
CREATE USER IF NOT EXISTS '$(esc "$DBUSER")'@'localhost' IDENTIFIED BY '$(esc "$DBPASS")';
ALTER USER '$(esc "$DBUSER")'@'127.0.0.1' IDENTIFIED BY '$(esc "$DBPASS")';
ALTER USER '$(esc "$DBUSER")'@'localhost' IDENTIFIED BY '$(esc "$DBPASS")';
GRANT ALL PRIVILEGES ON \`$DB\`.* TO '$(esc "$DBUSER")'@'127.0.0.1';
GRANT ALL PRIVILEGES ON \`$DB\`.* TO '$(esc "$DBUSER")'@'localhost';
FLUSH PRIVILEGES;
SQL
sql_root "$DB" <"$HERE/schema.sql"
sql_root "$DB" <"$HERE/data.sql"
echo "Database $DB loaded: $(sql_root -N "$DB" -e 'SELECT COUNT(*) FROM auftrag') orders, $(sql_root -N "$DB" -e 'SELECT COUNT(*) FROM mandant') Mandanten."

# 3. ODBC driver name used by the program -> MariaDB Connector/ODBC
SO="$(ls /usr/lib/*/odbc/libmaodbc.so 2>/dev/null | head -n1 || true)"
[ -n "$SO" ] || die "libmaodbc.so not found (apt-get install odbc-mariadb)"
if ! odbcinst -q -d -n "$ODBC_NAME" 2>/dev/null | grep -qx "Driver=$SO"; then
  TMPINI="$(mktemp)"
  printf '[%s]\nDescription=MariaDB Connector/ODBC (stand-in)\nDriver=%s\nSetup=%s\n' \
    "$ODBC_NAME" "$SO" "$SO" >"$TMPINI"
  odbcinst -i -d -f "$TMPINI" -r >/dev/null
  rm -f "$TMPINI"
fi
echo "ODBC driver \"$ODBC_NAME\" -> $SO ($(odbcinst -j | sed -n 's/^DRIVERS\.*: //p'))"

cat <<EOF

MariaDB stand-in ready (server pid $(cat "$PIDFILE" 2>/dev/null || echo '?'), socket $SOCK, log $LOG).
Point the program at it (settings, server type MySQL):
  Server       127.0.0.1
  Port         $PORT
  Datenbank    $DB
  Benutzername $DBUSER
  Passwort     $DBPASS
Connection string the program builds:
  Driver={$ODBC_NAME};Server=127.0.0.1;Database=$DB;UID=$DBUSER;Password=$DBPASS;PORT=$PORT;Option=3
Root shell:  mariadb --no-defaults -S $SOCK -uroot $DB
Stop:        kill \$(cat $PIDFILE)
EOF
