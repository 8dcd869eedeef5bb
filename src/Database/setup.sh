#!/usr/bin/env bash
# Creates the login role and a fresh database (default name dravotra) from the SQL Server
# built-ins of the ADODB stand-in and the schema. Run as root on the database machine.
set -euo pipefail
cd "$(dirname "$0")"
DB=${1:-dravotra}
su postgres -c "psql -q -v ON_ERROR_STOP=1" <<SQL
DO \$\$ BEGIN
  IF NOT EXISTS (SELECT FROM pg_roles WHERE rolname = 'dravotra') THEN
    CREATE ROLE dravotra LOGIN PASSWORD 'dravotra';
  END IF;
END \$\$;
DROP DATABASE IF EXISTS $DB WITH (FORCE);
CREATE DATABASE $DB OWNER dravotra;
ALTER DATABASE $DB SET search_path = dbo, public;
SQL
su postgres -c "psql -q -v ON_ERROR_STOP=1 -d $DB" < ../../stubs/ADODB/sqlserver.sql
PGPASSWORD=dravotra psql -q -v ON_ERROR_STOP=1 -h localhost -U dravotra -d "$DB" -f schema.sql
