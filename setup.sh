#!/usr/bin/env bash
# Installs what the build, the program and the tests need, and starts the Firebird server
# with the program's database. Idempotent; runs as root.
set -euo pipefail
cd "$(dirname "$0")"

pakete="locales mono-devel libmono-system-windows-forms4.0-cil libmono-system-management4.0-cil libmono-system-xml-linq4.0-cil libmono-i18n4.0-all xvfb xdotool firebird3.0-server firebird3.0-utils"
fehlend=""
for p in $pakete; do dpkg -s "$p" >/dev/null 2>&1 || fehlend="$fehlend $p"; done
if [ -n "$fehlend" ]; then
  apt-get update -qq
  DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $fehlend >/dev/null
fi

# The locale of LANG=de_DE.UTF-8: without it, Mono reads and writes Encoding.Default as ASCII.
locale -a | grep -qx 'de_DE.utf8' || localedef -i de_DE -f UTF-8 de_DE.UTF-8

# Firebird server on localhost:3050, with the user and database that src/app.config names.
einstellung() { sed -n "/name=\"$1\"/{n;s/.*<value>\(.*\)<\/value>.*/\1/p}" src/app.config; }
fb_benutzer=$(einstellung FBBenutzer); fb_kennwort=$(einstellung FBKennwort); fb_datenbank=$(einstellung FBDatenbank)
. /etc/firebird/3.0/SYSDBA.password
if ! (echo > /dev/tcp/127.0.0.1/3050) 2>/dev/null; then
  mkdir -p /var/run/firebird3.0 && chown firebird:firebird /var/run/firebird3.0
  su -s /bin/sh firebird -c "/usr/sbin/fbguard -daemon -forever"
  for i in $(seq 1 50); do (echo > /dev/tcp/127.0.0.1/3050) 2>/dev/null && break; sleep 0.2; done
fi
if [ ! -f "$fb_datenbank" ]; then
  hilfsdb=/var/lib/firebird/3.0/data/setup_benutzer.fdb
  echo "create database 'localhost:$hilfsdb' user '$ISC_USER' password '$ISC_PASSWORD'; create or alter user $fb_benutzer password '$fb_kennwort' grant admin role using plugin Srp; commit; drop database;" | isql-fb -q
  echo "create database 'localhost:$fb_datenbank' user '$fb_benutzer' password '$fb_kennwort' role 'RDB\$ADMIN' default character set UTF8;" | isql-fb -q
  isql-fb -q -user "$fb_benutzer" -password "$fb_kennwort" "localhost:$fb_datenbank" -i src/Datenbank/PrilaVel.sql
fi
