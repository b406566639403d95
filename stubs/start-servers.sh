#!/usr/bin/env bash
# Starts the stand-in servers on 127.0.0.1 and waits until they answer:
# the OutlookWebServices SOAP stand-in on port 5080 and the FTP server (ftpserver.py on Debian's
# pyftpdlib) on port 2121 over the FTP root the web service reads, which holds the add-in's
# OutlookAddin folder (user and password as in OutlookWebServices/data/settings.xml).
set -e
here=$(cd "$(dirname "$0")" && pwd)
work=${STANDIN_DIR:-/tmp/OutlookWebServices}
root=$work/ftproot
mkdir -p "$root/OutlookAddin"
dotnet build -nologo -v q "$here/OutlookWebServices/OutlookWebServices.csproj" -o "$work/bin" >/dev/null
nohup dotnet "$work/bin/OutlookWebServices.dll" --ftproot "$root" --state "$work" >"$work/ws.log" 2>&1 &
nohup /usr/bin/python3 "$here/ftpserver.py" 127.0.0.1 2121 "$root" ftpupload Ftp2024 >"$work/ftp.log" 2>&1 &
for port in 5080 2121; do
  for i in $(seq 60); do (echo >/dev/tcp/127.0.0.1/$port) 2>/dev/null && break; sleep 1; done
done
echo "web service http://127.0.0.1:5080/OutlookWebServices.asmx, FTP 127.0.0.1:2121 over $root"
