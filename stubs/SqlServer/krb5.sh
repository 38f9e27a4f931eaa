#!/bin/bash
# Local Kerberos realm standing in for the Windows domain behind Microsoft SQL Server's trusted
# (Trusted_Connection / SSPI) logins: KDC, service principals MSSQLSvc/<host>[:1433] and a user.
# Usage: krb5.sh start   (creates the realm in work/krb5 on first use, starts the KDC when it is
# not running, gets the user's ticket). Prints nothing on success.
set -e
ROOT="$(cd "$(dirname "${BASH_SOURCE[0]}")/../.." && pwd)"
K="$ROOT/work/krb5"
REALM=STANDIN.LOCAL
PORT=8888
USERP="$(id -un)"
export KRB5_CONFIG="$K/krb5.conf" KRB5_KDC_PROFILE="$K/kdc.conf" KRB5CCNAME="FILE:$K/ccache"
mkdir -p "$K" "$ROOT/work/logs"
if [ ! -f "$K/principal" ]; then
  H="$(hostname)"; F="$(hostname -f 2>/dev/null || hostname)"
  cat >"$K/krb5.conf" <<EOC
[libdefaults]
  default_realm = $REALM
  dns_lookup_realm = false
  dns_lookup_kdc = false
  rdns = false
  ignore_acceptor_hostname = true
  udp_preference_limit = 1
  ticket_lifetime = 7d
  renew_lifetime = 30d
  forwardable = true
[realms]
  $REALM = {
    kdc = 127.0.0.1:$PORT
  }
[domain_realm]
  localhost = $REALM
  $H = $REALM
  $F = $REALM
[logging]
  kdc = FILE:$ROOT/work/logs/krb5kdc.log
EOC
  cat >"$K/kdc.conf" <<EOC
[kdcdefaults]
  kdc_ports = $PORT
  kdc_tcp_ports = $PORT
[realms]
  $REALM = {
    database_name = $K/principal
    key_stash_file = $K/stash
    acl_file = $K/kadm5.acl
    max_life = 7d
    max_renewable_life = 30d
    supported_enctypes = aes256-cts-hmac-sha1-96:normal aes128-cts-hmac-sha1-96:normal
  }
EOC
  echo "*/admin@$REALM *" >"$K/kadm5.acl"
  kdb5_util create -s -r "$REALM" -P "$(head -c 24 /dev/urandom | base64)" >/dev/null 2>&1
  for p in "MSSQLSvc/localhost:1433" "MSSQLSvc/localhost" "MSSQLSvc/$H:1433" "MSSQLSvc/$H" \
           "MSSQLSvc/$F:1433" "MSSQLSvc/$F" "$USERP"; do
    kadmin.local -q "addprinc -randkey $p@$REALM" >/dev/null 2>&1 || true
  done
  kadmin.local -q "ktadd -k $K/service.keytab MSSQLSvc/localhost:1433 MSSQLSvc/localhost MSSQLSvc/$H:1433 MSSQLSvc/$H" >/dev/null 2>&1 || true
  kadmin.local -q "ktadd -k $K/user.keytab $USERP" >/dev/null
fi
if ! { [ -f "$K/kdc.pid" ] && kill -0 "$(cat "$K/kdc.pid")" 2>/dev/null; }; then
  krb5kdc -P "$K/kdc.pid" </dev/null >/dev/null 2>&1
  for _ in $(seq 1 40); do timeout 1 bash -c "exec 3<>/dev/tcp/127.0.0.1/$PORT" 2>/dev/null && break; sleep 0.25; done
fi
klist -s 2>/dev/null || kinit -k -t "$K/user.keytab" "$USERP@$REALM"
