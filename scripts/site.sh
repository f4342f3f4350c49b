#!/usr/bin/env bash
# Serves 002_brivalin/src with fastcgi-mono-server4 behind nginx on 127.0.0.1:${SITE_PORT:-8080}; `site.sh stop` stops it.
set -e
root=$(cd "$(dirname "$0")/.." && pwd)
run=${SITE_RUN:-/tmp/brivalin-site}
port=${SITE_PORT:-8080}
fcgi=${FCGI_PORT:-9000}
if [ -f "$run/nginx.pid" ]; then nginx -c "$run/nginx.conf" -s stop 2>/dev/null || true; fi
if [ -f "$run/fcgi.pid" ]; then kill "$(cat "$run/fcgi.pid")" 2>/dev/null || true; sleep 1; fi
[ "$1" = stop ] && exit 0
mkdir -p "$run"
sed -e "s#RUNDIR#$run#g" -e "s#SITEROOT#$root/002_brivalin/src#g" -e "s#SITEPORT#$port#g" -e "s#FCGIPORT#$fcgi#g" \
    "$root/002_brivalin/host/nginx.conf" > "$run/nginx.conf"
export MONO_IOMAP=all
setsid nohup fastcgi-mono-server4 --applications=/:"$root/002_brivalin/src" --socket=tcp:127.0.0.1:$fcgi \
    --logfile="$run/fcgi.log" --loglevels=Standard > "$run/fcgi.out" 2>&1 &
echo $! > "$run/fcgi.pid"
nginx -c "$run/nginx.conf"
for i in $(seq 1 60); do
    code=$(curl -s -o /dev/null -w '%{http_code}' "http://127.0.0.1:$port/checkcode.aspx" || true)
    [ "$code" = 200 ] && break; sleep 1
done
echo "site: http://127.0.0.1:$port/ (customers: Default.aspx, administrators: admin/adminlogin.aspx)"
