#!/usr/bin/env bash
# Stand-in for the update server: Debian's pyftpdlib serves FOLDER on 127.0.0.1:21 with the user and
# password that the program sends (its My.Settings defaults, or FTP_USER and FTP_PASSWORD), and
# /etc/hosts points the server names of the program's addresses at this machine. The licence
# server's folder (UpdateMV/DrasaVo/Numbers) is never served, so every device key is refused.
# Usage: stubs/ftp-server.sh FOLDER   (starts the server in the background and prints its PID)
set -eu
settings="$(cd "$(dirname "$0")/.." && pwd)/src/My/Settings.Designer.vb"
setting() { sed -n "s/.*DefaultSettingValueAttribute(\"\(.*\)\")>.*/\1/p;/Public Property $1()/q" "$settings" | tail -1; }
grep -q ' files.example' /etc/hosts || echo '127.0.0.1 files.example updates.example ftp.updates.example' >> /etc/hosts
mkdir -p "$1"
if [ -e "$1/UpdateMV/DrasaVo/Numbers" ]; then echo "$1/UpdateMV/DrasaVo/Numbers: device keys are not served" >&2; exit 1; fi
/usr/bin/python3 - "$1" "${FTP_USER:-$(setting FTPusername)}" "${FTP_PASSWORD:-$(setting FTPpassword)}" > "$1.log" 2>&1 <<'PY' &
import sys
from pyftpdlib.authorizers import DummyAuthorizer
from pyftpdlib.handlers import FTPHandler
from pyftpdlib.servers import FTPServer

class Handler(FTPHandler):
    # FtpWebRequest asks for a file's SIZE in binary mode on Windows; Mono's leaves out the TYPE I.
    def ftp_SIZE(self, path):
        self._current_type = 'i'
        return FTPHandler.ftp_SIZE(self, path)

Handler.authorizer = DummyAuthorizer()
Handler.authorizer.add_user(sys.argv[2], sys.argv[3], sys.argv[1])
FTPServer(('127.0.0.1', 21), Handler).serve_forever()
PY
for _ in $(seq 50); do (echo > /dev/tcp/127.0.0.1/21) 2>/dev/null && break; sleep 0.1; done
echo $!
