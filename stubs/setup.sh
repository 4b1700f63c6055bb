#!/usr/bin/env bash
# Installs and starts the stand-ins that AlneTor needs here; safe to run twice.
#   SQL Server   -> PostgreSQL: database jalrolia, schema dbo, role alnetor (stubs/standin.sql, sql/Jalrolia.sql)
#   file server  -> /fileserver.example/Sales/ADM and /2WaySystem, which MONO_IOMAP=all maps \\fileserver.example\Sales\... to
#   mail server  -> python3-aiosmtpd on 127.0.0.1:25, each message kept in the Maildir /tmp/alnetor-smtp
set -euo pipefail
cd "$(dirname "$0")/.."

export DEBIAN_FRONTEND=noninteractive
apt-get update -q
apt-get install -y -q mono-complete xvfb postgresql python3-aiosmtpd fonts-liberation faketime

# Windows' Microsoft Sans Serif, which the designer names, drawn with Liberation Sans.
cat > /etc/fonts/conf.d/60-alnetor-ms-sans-serif.conf <<'XML'
<?xml version="1.0"?>
<!DOCTYPE fontconfig SYSTEM "fonts.dtd">
<fontconfig>
  <alias><family>Microsoft Sans Serif</family><prefer><family>Liberation Sans</family></prefer></alias>
</fontconfig>
XML
fc-cache -f >/dev/null

# PostgreSQL
pg_ctlcluster 15 main status >/dev/null 2>&1 || pg_ctlcluster 15 main start
for i in $(seq 1 30); do pg_isready -q -h 127.0.0.1 && break; sleep 1; done
su postgres -c "psql -q -v ON_ERROR_STOP=1" <<'SQL'
SELECT 'CREATE ROLE alnetor LOGIN PASSWORD ''alnetor''' WHERE NOT EXISTS (SELECT 1 FROM pg_roles WHERE rolname = 'alnetor')\gexec
SELECT 'CREATE DATABASE jalrolia OWNER alnetor' WHERE NOT EXISTS (SELECT 1 FROM pg_database WHERE datname = 'jalrolia')\gexec
ALTER ROLE alnetor SET search_path = dbo;
SQL
export PGPASSWORD=alnetor
PGOPTIONS="-c client_min_messages=warning" psql -q -h 127.0.0.1 -U alnetor -d jalrolia -v ON_ERROR_STOP=1 \
  -c "DROP SCHEMA IF EXISTS dbo CASCADE" -c "CREATE SCHEMA dbo" -f stubs/standin.sql -f sql/Jalrolia.sql

# The file server's shares
mkdir -p /fileserver.example/Sales/ADM /fileserver.example/Sales/2WaySystem

# The mail server
mkdir -p /tmp/alnetor-smtp/cur /tmp/alnetor-smtp/new /tmp/alnetor-smtp/tmp
if ! (exec 3<>/dev/tcp/127.0.0.1/25) 2>/dev/null; then
  setsid nohup /usr/bin/python3 stubs/smtp.py -n -l 127.0.0.1:25 -c aiosmtpd.handlers.Mailbox /tmp/alnetor-smtp \
    >/tmp/alnetor-smtp.log 2>&1 < /dev/null &
  for i in $(seq 1 30); do (exec 3<>/dev/tcp/127.0.0.1/25) 2>/dev/null && break; sleep 1; done
fi
echo "stand-ins ready"
