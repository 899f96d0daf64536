#!/usr/bin/env bash
# Installs MariaDB when absent, starts it on 127.0.0.1 and creates the login of the settings and the tests.
set -euo pipefail
here="$(cd "$(dirname "$0")" && pwd)"
SUDO=""; [ "$(id -u)" = 0 ] || SUDO="sudo"
if ! command -v mariadbd >/dev/null 2>&1; then
    $SUDO apt-get update -qq
    DEBIAN_FRONTEND=noninteractive $SUDO apt-get install -y -qq mariadb-server >/dev/null
fi
if ! mariadb-admin --protocol=tcp -h127.0.0.1 -P3306 ping >/dev/null 2>&1 && ! $SUDO mariadb-admin ping >/dev/null 2>&1; then
    $SUDO cp "$here/mariadb.cnf" /etc/mysql/mariadb.conf.d/99-tablettpv.cnf
    $SUDO mkdir -p /run/mysqld
    $SUDO chown mysql:mysql /run/mysqld
    ($SUDO mariadbd-safe >/dev/null 2>&1 &)
    for _ in $(seq 60); do
        $SUDO mariadb-admin ping >/dev/null 2>&1 && break
        sleep 1
    done
fi
$SUDO mariadb <<'SQL'
CREATE USER IF NOT EXISTS 'tpv'@'localhost' IDENTIFIED BY 'tpv';
CREATE USER IF NOT EXISTS 'tpv'@'127.0.0.1' IDENTIFIED BY 'tpv';
GRANT ALL PRIVILEGES ON *.* TO 'tpv'@'localhost' WITH GRANT OPTION;
GRANT ALL PRIVILEGES ON *.* TO 'tpv'@'127.0.0.1' WITH GRANT OPTION;
FLUSH PRIVILEGES;
SQL
