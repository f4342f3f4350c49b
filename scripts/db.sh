#!/bin/bash
# Database for 002_brivalin: a PostgreSQL 15 cluster of the project's own on 127.0.0.1:$PGPORT (default 5433),
# a fresh database brivalin loaded from 002_brivalin/src/App_Data/schema.sql, and the SQL Server stand-in
# (stubs/TdsServer) on 127.0.0.1:$TDS_PORT (default 1433).   Usage: scripts/db.sh [start|stop]
set -e
ROOT=$(cd "$(dirname "$0")/.." && pwd)
PGPORT=${PGPORT:-5433}; TDS_PORT=${TDS_PORT:-1433}; DIR=${DB_DIR:-/tmp/brivalin-db}
PGBIN=/usr/lib/postgresql/15/bin
SCHEMA=${SCHEMA:-$ROOT/002_brivalin/src/App_Data/schema.sql}
PSQL="psql -q -h 127.0.0.1 -p $PGPORT -U postgres -v ON_ERROR_STOP=1"

stop() {
  if [ -f "$DIR/tds.pid" ]; then kill "$(cat "$DIR/tds.pid")" 2>/dev/null || true; rm -f "$DIR/tds.pid"; fi
  if [ -f "$DIR/data/postmaster.pid" ]; then runuser -u postgres -- $PGBIN/pg_ctl -D "$DIR/data" -m fast -w stop >/dev/null || true; fi
}

if [ "$1" = stop ]; then stop; exit 0; fi
stop
rm -rf "$DIR"; mkdir -p "$DIR"; chown postgres "$DIR"
runuser -u postgres -- $PGBIN/initdb -D "$DIR/data" -U postgres -A trust -E UTF8 --locale=C.UTF-8 >/dev/null
runuser -u postgres -- $PGBIN/pg_ctl -D "$DIR/data" -l "$DIR/pg.log" -w \
  -o "-c listen_addresses=127.0.0.1 -p $PGPORT -c unix_socket_directories=$DIR" start >/dev/null
$PSQL -d postgres -c "create database brivalin"
$PSQL -d brivalin -f "$SCHEMA"

dotnet build "$ROOT/stubs/TdsServer" -c Release -v q -nologo >"$DIR/build.log" || { cat "$DIR/build.log"; exit 1; }
setsid nohup dotnet "$ROOT/stubs/TdsServer/bin/Release/net10.0/TdsServer.dll" "$TDS_PORT" \
  "Host=127.0.0.1;Port=$PGPORT;Username=postgres;Database=brivalin" >"$DIR/tds.log" 2>&1 &
echo $! >"$DIR/tds.pid"
for i in $(seq 60); do
  if (exec 3<>/dev/tcp/127.0.0.1/$TDS_PORT) 2>/dev/null; then echo "db: PostgreSQL 127.0.0.1:$PGPORT, TDS stand-in 127.0.0.1:$TDS_PORT"; exit 0; fi
  sleep 0.5
done
echo "db: TDS stand-in did not start"; cat "$DIR/tds.log"; exit 1
