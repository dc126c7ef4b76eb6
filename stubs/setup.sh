#!/usr/bin/env bash
# Prepares this machine for ZALVERO (Debian, as root): installs what is missing (Mono, Xvfb,
# PostgreSQL, and the IPA fonts that stand in for the Japanese fonts the forms name), starts
# PostgreSQL on loopback port 5432 and gives the postgres user the password that the README tells
# a user to type on the first-start form, then starts the web stand-in on http://localhost/.
set -euo pipefail
cd "$(dirname "$0")"
need=""
for p in mono-complete xvfb xauth postgresql fonts-ipafont-gothic fonts-ipafont-mincho; do
  dpkg -s "$p" >/dev/null 2>&1 || need="$need $p"
done
if [ -n "$need" ]; then
  apt-get update -qq
  DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $need >/dev/null
fi
if ! cmp -s fonts.conf /etc/fonts/conf.d/60-zalvero-fonts.conf; then
  cp fonts.conf /etc/fonts/conf.d/60-zalvero-fonts.conf
  fc-cache -f >/dev/null
fi
ver=$(ls /usr/lib/postgresql | sort -n | tail -1)
if ! pg_lsclusters -h | awk '$2=="main"' | grep -q .; then
  pg_createcluster "$ver" main -p 5432 >/dev/null
fi
pg_ctlcluster "$ver" main start 2>/dev/null || true
until pg_isready -h 127.0.0.1 -p 5432 -q; do sleep 1; done
su postgres -c "psql -q -p 5432 -c \"ALTER USER postgres PASSWORD 'zalvero-pg'\""
bash start-web.sh
