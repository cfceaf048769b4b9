#!/usr/bin/env bash
# Installs and starts what the program and its tests need: Mono, Xvfb, MariaDB loaded with the
# schema and data of db/, and the CUPS-PDF printer that stands in for a real one.
set -euo pipefail
cd "$(dirname "$0")"
export DEBIAN_FRONTEND=noninteractive
apt-get update -qq
apt-get install -y -qq mono-complete xvfb xauth mariadb-server cups printer-driver-cups-pdf > /dev/null
# The code relies on MariaDB's permissive mode (zero dates, '' into number columns).
printf '[mysqld]\nsql_mode=NO_ENGINE_SUBSTITUTION\n' > /etc/mysql/mariadb.conf.d/99-veiculos.cnf
service mariadb restart
mysql < db/schema.sql
mysql < db/dados.sql
service cups start
for i in $(seq 30); do lpstat -r > /dev/null 2>&1 && break; sleep 1; done
lpadmin -p PDF -v cups-pdf:/ -E -m lsb/usr/cups-pdf/CUPS-PDF_noopt.ppd 2> /dev/null
lpadmin -d PDF
