#!/usr/bin/env bash
# Builds the start program and the stand-ins, then starts what the component talks to, all on 127.0.0.1:
# MariaDB with the company database (src/adsetup.sql), the web service stand-in (stubs/WebStub) on port 8088
# and the FTP stand-in (Debian's pyftpdlib) on port 2121, serving stubs/ftp/adsys/components/.
set -e
cd "$(dirname "$0")/.."
dotnet build -v q -nologo start/Start.vbproj
dotnet build -v q -nologo stubs/WebStub/WebStub.vbproj
# The newer release that the FTP server offers: the component and its data library built as 1.1.0.0.
dotnet build -v q -nologo src/MODADSYSTUPDT.vbproj -c Release -p:FileVersion=1.1.0.0 -o stubs/ftp/adsys/components
service mariadb start >/dev/null
mariadb -e "CREATE DATABASE IF NOT EXISTS adcomp; CREATE USER IF NOT EXISTS 'adsys'@'127.0.0.1' IDENTIFIED BY 'adsys';
  GRANT ALL ON adcomp.* TO 'adsys'@'127.0.0.1';"
mariadb adcomp < src/adsetup.sql
pkill -f WebStub.exe || true
pkill -f pyftpdlib || true
nohup mono stubs/WebStub/bin/Debug/net48/WebStub.exe http://127.0.0.1:8088/ stubs/downloads.xml >/tmp/webstub.log 2>&1 &
nohup /usr/bin/python3 -m pyftpdlib -i 127.0.0.1 -p 2121 -u adsys -P adsys -d stubs/ftp >/tmp/ftpstub.log 2>&1 &
for i in $(seq 50); do
  curl -s -o /dev/null http://127.0.0.1:8088/ && (exec 3<>/dev/tcp/127.0.0.1/2121) 2>/dev/null && exit 0
  sleep 0.2
done
echo "the stand-ins did not start" >&2; exit 1
