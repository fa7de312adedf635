#!/usr/bin/env bash
# Sets up and starts DWDmarine's web stand-in: points the four host names at this machine,
# makes a CA and a server certificate that the system and Mono trust, makes the chart images and
# the stand-in installer, and starts server.py on 127.0.0.1:443 unless this checkout's runs already;
# another checkout's, known by the pid recorded in /run, is stopped first. Needs root.
set -e
cd "$(dirname "$0")"
hosts="www.dwd.de opendata.dwd.de www.wetterzentrale.de updates.example"
grep -q "DWDmarine web stand-in" /etc/hosts || echo "127.0.0.1 $hosts # DWDmarine web stand-in" >> /etc/hosts
if [ ! -f certs/server.crt ]; then
  mkdir -p certs
  openssl req -x509 -newkey rsa:2048 -nodes -days 3650 -subj "/CN=DWDmarine stand-in CA" \
    -keyout certs/ca.key -out certs/ca.crt 2>/dev/null
  openssl req -newkey rsa:2048 -nodes -subj "/CN=www.dwd.de" -keyout certs/server.key -out certs/server.csr 2>/dev/null
  printf 'subjectAltName=%s\n' "$(printf 'DNS:%s,' $hosts | sed 's/,$//')" > certs/san.ext
  openssl x509 -req -in certs/server.csr -CA certs/ca.crt -CAkey certs/ca.key -CAcreateserial -days 3650 \
    -extfile certs/san.ext -out certs/server.crt 2>/dev/null
fi
if ! cmp -s certs/ca.crt /usr/local/share/ca-certificates/dwdmarine-stand-in.crt; then
  cp certs/ca.crt /usr/local/share/ca-certificates/dwdmarine-stand-in.crt
  update-ca-certificates >/dev/null 2>&1
  cert-sync --quiet /etc/ssl/certs/ca-certificates.crt
fi
python3 charts.py
# The stand-in installer, its file time two hours on, so that it is newer than a program built now.
setup=site/updates.example/onewebmedia/DWDmarine_Setup.exe
mkdir -p "$(dirname "$setup")"
mcs -nologo -r:System.Windows.Forms.dll -out:"$setup" ../installer/Setup.cs
touch -d "+2 hours" "$setup"
server_up() { (exec 3<>/dev/tcp/127.0.0.1/443) 2>/dev/null; }
pidfile=/run/dwdmarine-web-stand-in.pid
pid=$(cat "$pidfile" 2>/dev/null) || true
if [[ -n $pid && $(readlink "/proc/$pid/cwd") != "$(pwd -P)" &&
   $(tr -d '\0' 2>/dev/null < "/proc/$pid/cmdline") == *python3server.py ]]; then
  kill "$pid"
  for _ in $(seq 50); do server_up || break; sleep 0.1; done
fi
if ! server_up; then
  nohup python3 server.py >/dev/null 2>&1 &
  echo $! > "$pidfile"
  for _ in $(seq 50); do server_up && break; sleep 0.1; done
fi
