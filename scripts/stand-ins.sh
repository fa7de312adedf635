#!/usr/bin/env bash
# Brings up DWDmarine's stand-ins: builds the kernel32 stand-in, sets up and starts the web
# stand-in, starts CUPS with one PDF printer (cups-pdf, its files land in ~/PDF), puts the
# explorer.exe stand-in on PATH and starts an Xvfb display on :99 when DISPLAY is unset (source
# this file to keep the last two).
cd "$(dirname "${BASH_SOURCE[0]}")/.."
mkdir -p stubs/build
[ stubs/build/libkernel32.so -nt stubs/kernel32.c ] || gcc -shared -fPIC -O2 -o stubs/build/libkernel32.so stubs/kernel32.c
bash stubs/web/setup.sh
export PATH="$PWD/stubs/bin:$PATH"
cups_up() { LC_ALL=C lpstat -r 2>/dev/null | grep -qx 'scheduler is running'; }
cups_up || { cupsd; for _ in $(seq 50); do cups_up && break; sleep 0.1; done; }
lpstat -p PDF >/dev/null 2>&1 || lpadmin -p PDF -E -v cups-pdf:/ -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd 2>/dev/null
if [ -z "$DISPLAY" ]; then
  export DISPLAY=:99
  if ! xdpyinfo >/dev/null 2>&1; then
    Xvfb :99 -screen 0 1280x1024x24 -nolisten tcp >/dev/null 2>&1 &
    for _ in $(seq 50); do xdpyinfo >/dev/null 2>&1 && break; sleep 0.1; done
  fi
fi
cd - >/dev/null
