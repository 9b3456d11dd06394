#!/bin/bash
# Installs what the add-in, its stand-ins and its tests need on Debian (as root; safe to run twice),
# then points this machine at the content-service stand-in.
set -e
packages="mono-runtime mono-devel libmono-system-windows-forms4.0-cil libmono-system-configuration4.0-cil
    libmono-system-xml-linq4.0-cil ca-certificates-mono xvfb xauth openssl curl"
if ! dpkg -s $packages > /dev/null 2>&1; then
    apt-get update -q
    DEBIAN_FRONTEND=noninteractive apt-get install -y -q $packages
fi
bash "$(dirname "$0")/content-service.sh"
