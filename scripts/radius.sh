#!/bin/sh
# Starts FreeRADIUS on 127.0.0.1 (auth 1812, acct 1813) from a config of its own; "radius.sh stop" stops it.
# Client 127.0.0.1 with secret "loadsecret"; users loadtest/loadpass and loadtest0..2/loadpass0..2.
D=${RADIUS_DIR:-/tmp/radiusloadtest}
if [ -f "$D/radiusd.pid" ]; then
  P=$(cat "$D/radiusd.pid"); kill "$P" 2>/dev/null
  while kill -0 "$P" 2>/dev/null; do sleep 0.2; done; rm -f "$D/radiusd.pid"
fi
[ "$1" = stop ] && exit 0
mkdir -p "$D"
echo '$INCLUDE /usr/share/freeradius/dictionary' > "$D/dictionary"
{ echo 'loadtest Cleartext-Password := "loadpass"'
  for i in 0 1 2; do echo "loadtest$i Cleartext-Password := \"loadpass$i\""; done; } > "$D/users"
cat > "$D/radiusd.conf" <<CONF
prefix = /usr
localstatedir = /var
raddbdir = $D
confdir = $D
logdir = $D
run_dir = $D
libdir = /usr/lib/freeradius
pidfile = $D/radiusd.pid
max_requests = 65536   # a load test floods it; the default drops requests of the tests that follow
log {
  destination = files
  file = $D/radius.log
}
security {
  reject_delay = 0
}
client local {
  ipaddr = 127.0.0.1
  secret = loadsecret
  require_message_authenticator = no
}
modules {
  pap {
  }
  always ok {
    rcode = ok
  }
  files {
    filename = $D/users
  }
}
server default {
listen {
  type = auth
  ipaddr = 127.0.0.1
  port = 1812
}
listen {
  type = acct
  ipaddr = 127.0.0.1
  port = 1813
}
authorize {
  files
  pap
}
authenticate {
  Auth-Type PAP {
    pap
  }
}
accounting {
  ok
}
}
CONF
freeradius -d "$D" || { cat "$D/radius.log"; exit 1; }
for i in $(seq 50); do
  radtest loadtest loadpass 127.0.0.1 0 loadsecret >/dev/null 2>&1 && exit 0; sleep 0.2
done
echo "FreeRADIUS does not answer" >&2; exit 1
