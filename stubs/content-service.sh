#!/bin/bash
# Points this machine at the content-service stand-in (run as root; safe to run twice): hosts
# entries for both names to 127.0.0.1, a local CA and a server certificate for both names, the CA
# trusted (Mono's store too, through ca-certificates-mono), then the stand-in started in the
# background and waited for.
set -e
here=$(cd "$(dirname "$0")" && pwd)
certs=/var/lib/content-service-stand-in
for name in app.zaltetor.com app.contentservice.example; do
    grep -q "^127.0.0.1 $name\$" /etc/hosts || echo "127.0.0.1 $name" >> /etc/hosts
done
if [ ! -f $certs/server.crt ]; then
    mkdir -p $certs && cd $certs
    openssl req -x509 -newkey rsa:2048 -nodes -days 3650 -subj "/CN=Content service stand-in CA" -keyout ca.key -out ca.crt
    openssl req -newkey rsa:2048 -nodes -subj "/CN=app.zaltetor.com" -keyout server.key -out server.csr
    echo "subjectAltName=DNS:app.zaltetor.com,DNS:app.contentservice.example" > san.ext
    openssl x509 -req -in server.csr -CA ca.crt -CAkey ca.key -CAcreateserial -days 3650 -extfile san.ext -out server.crt
    cp ca.crt /usr/local/share/ca-certificates/content-service-stand-in.crt
    update-ca-certificates
fi
if ! curl -sf https://app.contentservice.example/web/ > /dev/null; then
    dotnet build -nologo -v q "$here/ContentService/ContentService.vbproj"
    nohup dotnet "$here/ContentService/bin/Debug/net10.0/ContentService.dll" $certs/server.crt $certs/server.key > /tmp/content-service.log 2>&1 &
    for i in $(seq 60); do
        curl -sf https://app.contentservice.example/web/ > /dev/null && exit 0
        sleep 1
    done
    cat /tmp/content-service.log
    exit 1
fi
