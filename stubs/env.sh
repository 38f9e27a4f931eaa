# Environment for running the programs against the Microsoft SQL Server stand-in (source this file):
# Kerberos ticket for trusted logins, Windows path mapping for Mono.
_ST_ROOT="$(cd "$(dirname "${BASH_SOURCE[0]}")/.." && pwd)"
export KRB5_CONFIG="$_ST_ROOT/work/krb5/krb5.conf"
export KRB5CCNAME="FILE:$_ST_ROOT/work/krb5/ccache"
export MONO_IOMAP=all
if [ -f "$_ST_ROOT/work/krb5/user.keytab" ] && ! klist -s 2>/dev/null; then
  kinit -k -t "$_ST_ROOT/work/krb5/user.keytab" "$(id -un)@STANDIN.LOCAL" 2>/dev/null || true
fi
unset _ST_ROOT
