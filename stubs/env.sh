# Environment for running the programs against the Microsoft SQL Server stand-in (source this file):
# Kerberos ticket for trusted logins, Windows path mapping for Mono.
_ST_ROOT="$(cd "$(dirname "${BASH_SOURCE[0]}")/.." && pwd)"
export KRB5_CONFIG="$_ST_ROOT/work/krb5/krb5.conf"
export KRB5CCNAME="FILE:$_ST_ROOT/work/krb5/ccache"
export MONO_IOMAP=all
export LANG=it_IT.UTF-8 LC_ALL=it_IT.UTF-8
export LD_LIBRARY_PATH="$_ST_ROOT/stubs/native/out${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}"
if [ -f "$_ST_ROOT/work/krb5/user.keytab" ] && ! klist -s 2>/dev/null; then
  kinit -k -t "$_ST_ROOT/work/krb5/user.keytab" "$(id -un)@STANDIN.LOCAL" 2>/dev/null || true
fi
unset _ST_ROOT
