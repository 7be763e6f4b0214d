#!/usr/bin/env bash
# FTP stand-in for the instrument's FTP server (My devices › FTP: scan, download, delete).
# Serves a fresh copy of root/ (the instrument's folders of Ftp_Folders in Database/SMA.sql:
# PQDIF/*.pqd, Records/01/*.cfg + *.dat) with Debian's python3-pyftpdlib on 127.0.0.1, user admin,
# password ftp350, write access so DELE works. Usage: start.sh [port, default 2121] [folder to serve].
set -eu
root="$(cd "$(dirname "$0")" && pwd)/root"
port="${1:-2121}"
dir="${2:-$(mktemp -d "${TMPDIR:-/tmp}/miqen2-ftp.XXXXXX")}"
mkdir -p "$dir" && cp -r "$root/." "$dir/"
exec /usr/bin/python3 -m pyftpdlib -i 127.0.0.1 -p "$port" -d "$dir" -u admin -P ftp350 -w
