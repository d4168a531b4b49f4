#!/usr/bin/env bash
# Starts both stand-ins in the background (see web.py and ftp.py), stopping earlier ones first.
# usage: stubs/start.sh [WEB_FOLDER]
# env: WEB_LOG (default /tmp/2142sg-web.log), FTP_ROOT (default /tmp/2142sg-ftp: patches/ and
# upload/ in it), FTP_USER and FTP_PASSWORD (default siggen and sigpass)
here=$(cd "$(dirname "$0")" && pwd)
root=${FTP_ROOT:-/tmp/2142sg-ftp}
mkdir -p "$root/patches" "$root/upload"
pkill -f "$here/web.py" ; pkill -f "$here/ftp.py"
sleep 0.5
/usr/bin/python3 "$here/web.py" "${1:-$here/www}" "${WEB_LOG:-/tmp/2142sg-web.log}" >/dev/null 2>&1 &
/usr/bin/python3 "$here/ftp.py" "$root/patches" "${FTP_USER:-siggen}" "${FTP_PASSWORD:-sigpass}" "$root/upload" >/dev/null 2>&1 &
sleep 1
