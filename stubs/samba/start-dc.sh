#!/usr/bin/env bash
# Stands in for the domain controller of the network: a Samba AD DC (Debian's samba-ad-dc) for the
# realm SELLETO.TEST, serving LDAP on 127.0.0.1:389 only, for the e-mail window's recipient lookup
# (012). It holds two users and one group with mail addresses, mail-enabled as the picker's filter
# asks (mailNickname, the attribute an Exchange schema adds, is added to the schema here).
# Provisions once into $SELLETO_DC_DIR (default /var/tmp/selleto-dc), starts samba in the
# background and returns when LDAP answers; run again, it does only what is missing. Needs root.
# Stop it with stop-dc.sh.
set -euo pipefail
DIR=${SELLETO_DC_DIR:-/var/tmp/selleto-dc}
CONF=$DIR/etc/smb.conf
SAM=$DIR/private/sam.ldb
BASE=DC=selleto,DC=test
PASS=Selleto-Dc-7x

if [ ! -f "$SAM" ]; then
    rm -rf "$DIR"
    mkdir -p "$DIR/run"
    samba-tool domain provision --targetdir="$DIR" --realm=SELLETO.TEST --domain=SELLETO \
        --host-name=selletodc --server-role=dc --dns-backend=NONE --adminpass="$PASS" \
        --option="interfaces = 127.0.0.1" --option="bind interfaces only = yes" \
        --option="server services = ldap" --option="ldap server require strong auth = no" \
        --option="pid directory = $DIR/run" --option="winbindd socket directory = $DIR/run" \
        --option="ncalrpc dir = $DIR/run/ncalrpc" >"$DIR/provision.log" 2>&1
    # Anonymous binds may read the directory (dSHeuristics fLDAPBlockAnonOps off, and read access
    # for ANONYMOUS LOGON), as the code binds without credentials.
    samba-tool forest directory_service dsheuristics 0000002 -H "$SAM" >/dev/null
    samba-tool dsacl set -H "$SAM" --objectdn="$BASE" --sddl="(A;CI;RPLCLORC;;;AN)" >/dev/null
    # mailNickname on the mail recipient class, as an Exchange schema extension adds it.
    SCHEMA=CN=Schema,CN=Configuration,$BASE
    ldbmodify -H "$SAM" --option="dsdb:schema update allowed=true" >/dev/null <<LDIF
dn: CN=ms-Exch-Mail-Nickname,$SCHEMA
changetype: add
objectClass: attributeSchema
lDAPDisplayName: mailNickname
attributeID: 1.2.840.113556.1.2.447
attributeSyntax: 2.5.5.12
oMSyntax: 64
isSingleValued: TRUE
rangeLower: 1
rangeUpper: 64
searchFlags: 5
LDIF
    ldbmodify -H "$SAM" --option="dsdb:schema update allowed=true" >/dev/null <<LDIF
dn: CN=Mail-Recipient,$SCHEMA
changetype: modify
add: mayContain
mayContain: mailNickname
LDIF
fi

add_recipient() { # kind name mail [given surname]
    local dn
    if [ "$1" = user ]; then
        dn="CN=$4 $5,CN=Users,$BASE"
        ldbsearch -H "$SAM" -b "$dn" -s base dn 2>/dev/null | grep -q "^dn:" ||
            samba-tool user create "$2" "$PASS" -H "$SAM" --given-name="$4" --surname="$5" \
                --mail-address="$3" >/dev/null
    else
        dn="CN=$2,CN=Users,$BASE"
        ldbsearch -H "$SAM" -b "$dn" -s base dn 2>/dev/null | grep -q "^dn:" ||
            samba-tool group add "$2" -H "$SAM" --mail-address="$3" >/dev/null
    fi
    ldbmodify -H "$SAM" >/dev/null <<LDIF
dn: $dn
changetype: modify
replace: mailNickname
mailNickname: ${3%@*}
LDIF
}
add_recipient user alice alice.archer@selleto.test Alice Archer
add_recipient user bob bob.baker@selleto.test Bob Baker
add_recipient group "Report Readers" report.readers@selleto.test

PID=$DIR/run/samba.pid
if [ -f "$PID" ] && kill -0 "$(cat "$PID")" 2>/dev/null; then
    exit 0
fi
samba -s "$CONF" -D
for _ in $(seq 60); do
    ldbsearch -H ldap://127.0.0.1 -b "" -s base defaultNamingContext 2>/dev/null | grep -q "^defaultNamingContext" && exit 0
    sleep 1
done
echo "samba did not answer on 127.0.0.1:389; see $DIR/var" >&2
exit 1
