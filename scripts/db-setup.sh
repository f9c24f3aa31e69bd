#!/bin/sh
# Starts the local MariaDB when it is not running, creates database nfe and user nfe/nfe
# (127.0.0.1 and localhost, all rights on nfe) and loads Nfe_Net/Tabelas.sql into it.
# Run as root (a fresh CI container included). Safe to run again: nothing is dropped.
#
# Server settings the program's SQL needs, kept in their own config file:
#  - lower_case_table_names=1: the code spells one table several ways (EMPRESA, Empresa, empresa).
#  - sql_mode without STRICT_*: the code writes '' into numeric columns and leaves columns out of
#    its inserts, as Access allowed.
set -e

HERE=$(cd "$(dirname "$0")/.." && pwd)
SQL=${NFE_SQL:-$HERE/Nfe_Net/Tabelas.sql}
CNF=/etc/mysql/mariadb.conf.d/90-nfe.cnf
DATADIR=/var/lib/mysql

WANT='[mysqld]
lower_case_table_names = 1
sql_mode = NO_ENGINE_SUBSTITUTION
character-set-server = utf8mb4
collation-server = utf8mb4_general_ci'

changed=0
if [ ! -f "$CNF" ] || [ "$(cat "$CNF")" != "$WANT" ]; then
    printf '%s\n' "$WANT" > "$CNF"
    changed=1
fi

running() { mariadb-admin --silent ping >/dev/null 2>&1; }

if [ ! -d "$DATADIR/mysql" ]; then
    mariadb-install-db --user=mysql --datadir="$DATADIR" >/dev/null
fi

if running; then
    lctn=$(mariadb -N -e 'SELECT @@lower_case_table_names')
    mode=$(mariadb -N -e 'SELECT @@GLOBAL.sql_mode')
    if [ "$changed" = 1 ] || [ "$lctn" != 1 ] || [ "$mode" != NO_ENGINE_SUBSTITUTION ]; then
        echo "db-setup: restarting MariaDB with $CNF"
        service mariadb stop >/dev/null 2>&1 || mariadb-admin shutdown || true
        i=0; while running && [ $i -lt 30 ]; do sleep 1; i=$((i+1)); done
    fi
fi

if ! running; then
    mkdir -p /run/mysqld && chown mysql:mysql /run/mysqld
    service mariadb start >/dev/null 2>&1 || true
    if ! running; then
        # No init scripts (minimal container): start the server in the background ourselves.
        (mysqld_safe --user=mysql >/dev/null 2>&1 &)
    fi
    i=0; while ! running && [ $i -lt 60 ]; do sleep 1; i=$((i+1)); done
    running || { echo "db-setup: MariaDB did not start" >&2; exit 1; }
fi

mariadb <<'SQLEOF'
CREATE DATABASE IF NOT EXISTS nfe CHARACTER SET utf8mb4 COLLATE utf8mb4_general_ci;
CREATE USER IF NOT EXISTS 'nfe'@'127.0.0.1' IDENTIFIED BY 'nfe';
CREATE USER IF NOT EXISTS 'nfe'@'localhost' IDENTIFIED BY 'nfe';
GRANT ALL PRIVILEGES ON nfe.* TO 'nfe'@'127.0.0.1';
GRANT ALL PRIVILEGES ON nfe.* TO 'nfe'@'localhost';
FLUSH PRIVILEGES;
SQLEOF

# Loaded the way the program connects (TCP, user nfe), so a wrong grant shows here.
mariadb -h 127.0.0.1 -P 3306 -u nfe -pnfe nfe < "$SQL"
echo "db-setup: MariaDB up on 127.0.0.1:3306, database nfe loaded from $SQL"
