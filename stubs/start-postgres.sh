#!/usr/bin/env bash
# Starts Debian's PostgreSQL cluster on loopback port 5432 and gives the postgres user the
# password that the README tells a user to type on the first-start form.
set -euo pipefail
ver=$(ls /usr/lib/postgresql | sort -n | tail -1)
if ! pg_lsclusters -h | awk '$2=="main"' | grep -q .; then
  pg_createcluster "$ver" main -p 5432 >/dev/null
fi
pg_ctlcluster "$ver" main start 2>/dev/null || true
until pg_isready -h 127.0.0.1 -p 5432 -q; do sleep 1; done
su postgres -c "psql -q -p 5432 -c \"ALTER USER postgres PASSWORD 'zalvero-pg'\""
