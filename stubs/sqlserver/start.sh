#!/bin/bash
# Stand-in for Microsoft SQL Server: this machine's PostgreSQL, started and set up for the program:
# the login of src/Ralvetia_Dispo_Sp.ini, the database Ralvetia_Dispo_Sp_User with the schema of
# src/Ralvetia_Dispo_Sp_User.sql and one Mandant, that Mandant's database, and in both databases
# SERVERPROPERTY('ProductVersion') and SERVERPROPERTY('Edition') with the values given here.
# Aufruf (als root, wiederholbar): stubs/sqlserver/start.sh [ProductVersion] [Edition]
set -e
szVersion=${1:-16.0.1000.6}
szEdition=${2:-Developer Edition (64-bit)}
szSchema="$(dirname "$0")/../../src/Ralvetia_Dispo_Sp_User.sql"
sql() { runuser -u postgres -- psql -v ON_ERROR_STOP=1 -qAt "$@"; }

service postgresql start >/dev/null
until runuser -u postgres -- pg_isready -q; do sleep 1; done
sql -c "DO \$\$BEGIN CREATE ROLE ralvetia LOGIN PASSWORD 'Dispo_Sp2026'; EXCEPTION WHEN duplicate_object THEN NULL; END\$\$"
for szDB in Ralvetia_Dispo_Sp_User Ralvetia_Dispo_Sp_01; do
    [ "$(sql -c "SELECT 1 FROM pg_database WHERE datname = '$szDB'")" = 1 ] || sql -c "CREATE DATABASE \"$szDB\" OWNER ralvetia"
    sql -d "$szDB" -c "CREATE OR REPLACE FUNCTION serverproperty(szName text) RETURNS text LANGUAGE sql AS
        \$\$SELECT CASE szName WHEN 'ProductVersion' THEN '${szVersion//\'/\'\'}' WHEN 'Edition' THEN '${szEdition//\'/\'\'}' END\$\$"
done
if [ "$(sql -d Ralvetia_Dispo_Sp_User -c "SELECT to_regclass('mandanten') IS NULL")" = t ]; then
    sql -d Ralvetia_Dispo_Sp_User -c "SET ROLE ralvetia" -f "$szSchema" \
        -c "INSERT INTO Mandanten (ServerName, Katalogname) VALUES ('localhost', 'Ralvetia_Dispo_Sp_01')"
fi
