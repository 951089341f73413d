#!/bin/bash
# Stand-in for the maker's servers: starts the web services stand-in (webservices.py) and the upload
# FTP server (Debian's python3-pyftpdlib, root data/ftp) when they are not running, and waits until
# they answer. Settings: webservices.ini here; logs: bin/webservices.log, bin/ftp.log.
set -e
here="$(cd "$(dirname "$0")" && pwd)"
setting() { sed -n "s/^$1=//p" "$here/webservices.ini" | tail -1; }
listen="$(setting Listen)"; port="$(setting Port)"; ftpport="$(setting FtpPort)"
data="$here/$(setting Data)"
answers() { (exec 3<>"/dev/tcp/$1/$2") 2>/dev/null; }
wait_for() { for i in $(seq 1 50); do answers "$listen" "$1" && return 0; sleep 0.2; done; echo "$2 did not start; see $3" >&2; exit 1; }
mkdir -p "$here/bin" "$data/ftp/TPP2004"
if ! answers "$listen" "$port"; then
  setsid nohup /usr/bin/python3 "$here/webservices.py" >"$here/bin/webservices.log" 2>&1 </dev/null &
  wait_for "$port" "Web services stand-in" "$here/bin/webservices.log"
fi
if ! answers "$listen" "$ftpport"; then
  setsid nohup /usr/bin/python3 -m pyftpdlib -i "$listen" -p "$ftpport" -w -d "$data/ftp" -u "$(setting FtpUser)" -P "$(setting FtpPassword)" >"$here/bin/ftp.log" 2>&1 </dev/null &
  wait_for "$ftpport" "FTP stand-in (python3-pyftpdlib)" "$here/bin/ftp.log"
fi
echo "Web services stand-in on http://$listen:$port/, FTP on $listen:$ftpport (data: $data)"
