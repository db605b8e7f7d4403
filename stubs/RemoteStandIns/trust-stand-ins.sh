#!/bin/sh
# Points the maker's host names that the program names (relay and web site) at this machine, makes
# a test certificate for them and has Mono trust it, so the relay and web stand-ins can stand in
# for those servers. Run as root; running it again changes nothing.
set -e
hosts="relay.example link-api.monitoring.example link-api.nonprod.monitoring.example www.dalsalio.example"
dir=/etc/ssl/belrarex-stand-ins
for h in $hosts; do
    grep -qE "^127\.0\.0\.1([[:space:]]+[^[:space:]]+)*[[:space:]]+$h([[:space:]]|$)" /etc/hosts || echo "127.0.0.1 $h" >> /etc/hosts
done
if [ ! -f "$dir/stand-ins.pfx" ]; then
    mkdir -p "$dir"
    san=$(echo $hosts | sed 's/\([^ ]*\)/DNS:\1/g; s/ /,/g')
    openssl req -x509 -newkey rsa:2048 -nodes -days 3650 -subj "/CN=BELRAREX stand-ins" \
        -addext "subjectAltName=$san" -keyout "$dir/key.pem" -out "$dir/cert.pem" 2>/dev/null
    # Mono's TLS reads only the older PKCS#12 ciphers.
    openssl pkcs12 -export -in "$dir/cert.pem" -inkey "$dir/key.pem" -out "$dir/stand-ins.pfx" -passout pass: \
        -certpbe PBE-SHA1-3DES -keypbe PBE-SHA1-3DES -macalg sha1
fi
# Into the system's CA list, then Mono's store synced from the whole list (cert-sync drops what the
# list it is given lacks).
cp "$dir/cert.pem" /usr/local/share/ca-certificates/belrarex-stand-ins.crt
update-ca-certificates >/dev/null
cert-sync --quiet /etc/ssl/certs/ca-certificates.crt
