#!/usr/bin/env bash
# Installs from Debian's packages what DWDmarine's build, tests and stand-ins need.
packages="mono-runtime mono-devel ca-certificates-mono libmono-system-windows-forms4.0-cil
  libmono-system-net-http4.0-cil xvfb x11-utils xdotool gcc openssl python3 cups printer-driver-cups-pdf"
missing=$(for p in $packages; do dpkg -s "$p" >/dev/null 2>&1 || echo "$p"; done)
if [ -n "$missing" ]; then
  apt-get update -q && DEBIAN_FRONTEND=noninteractive apt-get install -y -q --no-install-recommends $missing
fi
