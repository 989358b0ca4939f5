#!/usr/bin/env bash
# Installs what is missing, starts PostgreSQL with the MYOB stand-in's cards, builds everything and
# runs the tests. Run as root.
set -euo pipefail
cd "$(dirname "$0")"
packages="mono-devel libmono-system-windows-forms4.0-cil xvfb postgresql-15"
if ! dpkg -s $packages >/dev/null 2>&1; then
    apt-get update
    DEBIAN_FRONTEND=noninteractive apt-get install -y $packages
fi

pg_lsclusters -h | grep -q '^15 *main ' || pg_createcluster 15 main
pg_ctlcluster 15 main status >/dev/null || pg_ctlcluster 15 main start
export PGOPTIONS=--client-min-messages=warning
su postgres -c "psql -q -v ON_ERROR_STOP=1" <<'SQL'
SELECT 'CREATE ROLE myob LOGIN PASSWORD ''myob''' WHERE NOT EXISTS (SELECT FROM pg_roles WHERE rolname = 'myob') \gexec
SELECT 'CREATE DATABASE myob OWNER myob' WHERE NOT EXISTS (SELECT FROM pg_database WHERE datname = 'myob') \gexec
SQL
PGPASSWORD=myob psql -q -v ON_ERROR_STOP=1 -h localhost -U myob -d myob -f stubs/myob.sql

dotnet build tests/Tests.vbproj
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
# The tests write settings, so they get a home of their own.
home=$(mktemp -d)
trap 'rm -rf "$home"' EXIT
HOME=$home xvfb-run -a mono "$runner" tests/bin/Debug/net48/Tests.dll
