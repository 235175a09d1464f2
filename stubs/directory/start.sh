#!/bin/sh
# Stand-in for an Active Directory domain controller: lays a fresh directory from seed.ldif and
# starts OpenLDAP's slapd on 127.0.0.1 port 389 (where Mono sends LDAP paths that name no host),
# then waits until it answers. Stops a slapd that an earlier start left running.
# Needs Debian's slapd and ldap-utils; port 389 needs root.
set -e
here=$(cd "$(dirname "$0")" && pwd)
data=${DIRECTORY_DATA:-/tmp/myadport-directory}
pkill -x slapd 2>/dev/null || true
for i in $(seq 1 50); do
    pgrep -x slapd > /dev/null || break
    sleep 0.2
done
# Mono takes all that follows LDAP:// up to the first '/' for the host, so the paths that name no
# host (LDAP://RootDSE, and the naming contexts that the program reads from it) go to a host of that
# name: they name this machine here.
for name in RootDSE dc=example,dc=com cn=Configuration,dc=example,dc=com; do
    grep -qixF "127.0.0.1 $name" /etc/hosts || echo "127.0.0.1 $name" >> /etc/hosts
done
rm -rf "$data" && mkdir -p "$data"
sed -e "s|@HERE@|$here|g" -e "s|@DATA@|$data|g" "$here/slapd.conf" > "$data/slapd.conf"
slapadd -q -f "$data/slapd.conf" -l "$here/seed.ldif"
slapd -f "$data/slapd.conf" -h "ldap://127.0.0.1:389/" < /dev/null
for i in $(seq 1 50); do
    ldapsearch -x -H ldap://127.0.0.1:389/ -b "" -s base defaultNamingContext >/dev/null 2>&1 && exit 0
    sleep 0.2
done
echo "the directory stand-in did not answer" >&2
exit 1
