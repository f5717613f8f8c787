#!/usr/bin/env bash
# Stand-in for Gmail's SMTP server: runs one command, and only it, where smtp.gmail.com is 127.0.0.1 and
# a certificate made here for smtp.gmail.com is trusted, so that Mailer.SendGMail reaches Mail.exe.
# It makes a network namespace with its own hosts file (ip netns, so it needs root), and trusts the
# certificate in a Mono store of the run's own ($XDG_CONFIG_HOME). The command finds the certificate
# with its key for Mail.exe in $MAIL_CERT (a .pfx without password). All of it is gone afterwards.
#   usage: stubs/Mail/mailns.sh <command> [args...]
set -euo pipefail
work=$(mktemp -d)
ns=lannenex-mail-$$
cleanup() { ip netns delete "$ns" 2>/dev/null || true; rm -rf "/etc/netns/$ns" "$work"; }
trap cleanup EXIT
openssl req -x509 -newkey rsa:2048 -nodes -days 2 -subj /CN=smtp.gmail.com \
    -addext subjectAltName=DNS:smtp.gmail.com -keyout "$work/key.pem" -out "$work/cert.pem" 2>/dev/null
# Mono reads PKCS#12 with the older SHA1/3DES encryption only.
openssl pkcs12 -export -in "$work/cert.pem" -inkey "$work/key.pem" -out "$work/smtp.pfx" -passout pass: \
    -keypbe PBE-SHA1-3DES -certpbe PBE-SHA1-3DES -macalg sha1
XDG_CONFIG_HOME="$work/config" cert-sync --quiet --user "$work/cert.pem"
mkdir -p "/etc/netns/$ns"
printf '127.0.0.1 localhost smtp.gmail.com\n::1 localhost ip6-localhost\n' > "/etc/netns/$ns/hosts"
ip netns add "$ns"
ip netns exec "$ns" ip link set lo up
ip netns exec "$ns" env XDG_CONFIG_HOME="$work/config" MAIL_CERT="$work/smtp.pfx" "$@"
