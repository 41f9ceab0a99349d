#!/usr/bin/env bash
# Starts, on 127.0.0.1 only, the servers the tests talk to (installed by .ci/run):
# each part's tests add their server here.
#   MariaDB (002 MiscSupport.Tests): own data folder, 127.0.0.1:33306, database/user lanvito_test.
#   FTP (001 CyleTra.Tests, pyftpdlib): 127.0.0.1:2121 Unix-style LIST, 127.0.0.1:2122 DOS-style LIST,
#     user lanvito / lanvito-ftp, home $SVC/ftp.
#   Sign-in broker stand-in (LanviTo.Tests, stubs/SignIn/broker.py): 127.0.0.1:2180; the path of the
#     address names the local online company folder it answers for.
# Each start is skipped when its port already answers, so running this again does no harm.
set -u
cd "$(dirname "$0")"
SVC=${LANVITO_SVC_DIR:-/tmp/lanvito-services}
DB_PORT=33306
DB_SOCK=$SVC/mariadb/mysqld.sock
FTP_PORT=2121
FTP_DOS_PORT=2122
BROKER_PORT=2180

port_open() {
  (exec 3<>"/dev/tcp/127.0.0.1/$1") 2>/dev/null
}

start_mariadb() {
  mkdir -p "$SVC/mariadb"
  local asuser=()
  [ "$(id -u)" -eq 0 ] && asuser=(--user=root)
  if ! mariadb-admin --no-defaults --socket="$DB_SOCK" -u root ping >/dev/null 2>&1; then
    if [ ! -d "$SVC/mariadb/data/mysql" ]; then
      rm -rf "$SVC/mariadb/data"
      mariadb-install-db --no-defaults --datadir="$SVC/mariadb/data" "${asuser[@]}" \
        --auth-root-authentication-method=socket --skip-test-db >"$SVC/mariadb/install.log" 2>&1 ||
        { echo "services: mariadb-install-db failed (see $SVC/mariadb/install.log)"; return 1; }
    fi
    setsid mariadbd --no-defaults --datadir="$SVC/mariadb/data" "${asuser[@]}" \
      --bind-address=127.0.0.1 --port=$DB_PORT --socket="$DB_SOCK" \
      --pid-file="$SVC/mariadb/mariadbd.pid" --log-error="$SVC/mariadb/error.log" \
      --skip-name-resolve --innodb-buffer-pool-size=32M </dev/null >/dev/null 2>&1 &
    local i
    for i in $(seq 1 60); do
      mariadb-admin --no-defaults --socket="$DB_SOCK" -u root ping >/dev/null 2>&1 && break
      sleep 0.5
    done
  fi
  mariadb --no-defaults --socket="$DB_SOCK" -u root -e "
    CREATE DATABASE IF NOT EXISTS lanvito_test;
    CREATE USER IF NOT EXISTS 'lanvito_test'@'127.0.0.1' IDENTIFIED BY 'lanvito-db';
    CREATE USER IF NOT EXISTS 'lanvito_test'@'localhost' IDENTIFIED BY 'lanvito-db';
    GRANT ALL ON lanvito_test.* TO 'lanvito_test'@'127.0.0.1';
    GRANT ALL ON lanvito_test.* TO 'lanvito_test'@'localhost';" ||
    { echo "services: mariadb did not start (see $SVC/mariadb/error.log)"; return 1; }
}

start_ftp() {
  mkdir -p "$SVC/ftp"
  port_open $FTP_PORT && port_open $FTP_DOS_PORT && return 0
  cat >"$SVC/ftpserver.py" <<'EOF'
import os, stat, sys, time
from pyftpdlib.authorizers import DummyAuthorizer
from pyftpdlib.filesystems import AbstractedFS
from pyftpdlib.handlers import FTPHandler
from pyftpdlib.servers import FTPServer

home, port, dosport = sys.argv[1], int(sys.argv[2]), int(sys.argv[3])

class DosFS(AbstractedFS):
    # LIST lines as a Windows (IIS) FTP server writes them: "12-15-26  09:05AM  <DIR>  name".
    def format_list(self, basedir, listing, ignore_err=True):
        for name in listing:
            try:
                st = self.lstat(os.path.join(basedir, name))
            except OSError:
                continue
            when = time.strftime("%m-%d-%y  %I:%M%p", time.gmtime(st.st_mtime))
            size = "<DIR>         " if stat.S_ISDIR(st.st_mode) else "%20d" % st.st_size
            yield ("%s %s %s\r\n" % (when, size, name)).encode("utf8")

def server(p, fs):
    auth = DummyAuthorizer()
    auth.add_user("lanvito", "lanvito-ftp", home, perm="elradfmwMT")
    handler = type("H%d" % p, (FTPHandler,), {"authorizer": auth, "abstracted_fs": fs, "auth_failed_timeout": 0.1})
    return FTPServer(("127.0.0.1", p), handler)

server(dosport, DosFS)
server(port, AbstractedFS).serve_forever()  # one loop serves both
EOF
  setsid /usr/bin/python3 "$SVC/ftpserver.py" "$SVC/ftp" $FTP_PORT $FTP_DOS_PORT \
    </dev/null >"$SVC/ftp.log" 2>&1 &
  local i
  for i in $(seq 1 40); do
    port_open $FTP_PORT && port_open $FTP_DOS_PORT && return 0
    sleep 0.25
  done
  echo "services: ftp server did not start (see $SVC/ftp.log)"; return 1
}

start_broker() {
  port_open $BROKER_PORT && return 0
  setsid /usr/bin/python3 ../stubs/SignIn/broker.py $BROKER_PORT </dev/null >"$SVC/broker.log" 2>&1 &
  local i
  for i in $(seq 1 40); do
    port_open $BROKER_PORT && return 0
    sleep 0.25
  done
  echo "services: sign-in broker did not start (see $SVC/broker.log)"; return 1
}

case "${1:-start}" in
  start)
    start_mariadb
    start_ftp
    start_broker
    ;;
esac
exit 0
