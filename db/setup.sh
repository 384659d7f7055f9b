#!/usr/bin/env bash
# Installs MariaDB from Debian's packages when it is missing, starts it on loopback, creates the
# database verifica_corte and its user, and loads VerificaCorte.sql. It can run again.
set -euo pipefail
cd "$(dirname "$0")"

if ! dpkg -s mariadb-server >/dev/null 2>&1; then
    apt-get update
    DEBIAN_FRONTEND=noninteractive apt-get install -y mariadb-server
fi
if ! mariadb-admin ping --silent >/dev/null 2>&1; then
    service mariadb start
fi

mariadb <<'SQL'
CREATE DATABASE IF NOT EXISTS verifica_corte CHARACTER SET utf8mb4;
CREATE USER IF NOT EXISTS 'verifica'@'localhost' IDENTIFIED BY 'verifica';
GRANT ALL ON verifica_corte.* TO 'verifica'@'localhost';
SQL
mariadb verifica_corte < VerificaCorte.sql
