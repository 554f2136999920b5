#!/usr/bin/env bash
# Stand-in server for SQL Server: starts the local PostgreSQL cluster and makes the login
# (explorer / explorer) and the database (explorer) that the README names for the SQL Login dialog,
# and the database that the tests fill (explorer_tests).
set -e
version=$(ls /usr/lib/postgresql | sort -n | tail -n 1)
pg_lsclusters -h | grep -q "^$version main" || pg_createcluster "$version" main
pg_ctlcluster "$version" main status >/dev/null || pg_ctlcluster "$version" main start
runuser -u postgres -- psql -q -v ON_ERROR_STOP=1 <<'SQL'
SELECT 'CREATE ROLE explorer LOGIN PASSWORD ''explorer'''
 WHERE NOT EXISTS (SELECT FROM pg_roles WHERE rolname = 'explorer')\gexec
SELECT format('CREATE DATABASE %I OWNER explorer', name) FROM unnest(ARRAY['explorer', 'explorer_tests']) name
 WHERE NOT EXISTS (SELECT FROM pg_database WHERE datname = name)\gexec
SQL
