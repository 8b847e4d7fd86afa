#!/usr/bin/env bash
# Directory stand-in: slapd on 127.0.0.1:3890 in place of an Active Directory domain controller,
# with the seed users and one for the login name. Run again to start afresh.
set -e
cd "$(dirname "$0")"
data=/tmp/adtest-slapd
if [ -f $data/slapd.pid ]; then
  pid=$(cat $data/slapd.pid)
  kill "$pid" 2>/dev/null || true
  while kill -0 "$pid" 2>/dev/null; do sleep 0.2; done
fi
rm -rf $data && mkdir -p $data
user=${USER:-$(id -un)}  # the name Mono gives as Environment.UserName
{ cat seed.ldif; printf '\ndn: cn=%s,dc=adtest,dc=local\nobjectClass: user\ncn: %s\nsAMAccountName: %s\nuserPrincipalName: %s@adtest.local\nobjectGUID:: %s\n' \
  "$user" "$user" "$user" "$user" "$(head -c 16 /dev/urandom | base64)"; } | slapadd -q -f slapd.conf
slapd -f slapd.conf -h ldap://127.0.0.1:3890/
