#!/bin/sh
# Starts/stops the vsftpd that the FTP_Controller tests use (run as root): ./ftp-server.sh start | stop
set -e
DIR=$(cd "$(dirname "$0")" && pwd)
PIDFILE=/tmp/sharedclasses-vsftpd.pid
case "$1" in
start)
  id ftptest >/dev/null 2>&1 || useradd -m -d /srv/ftptest -s /bin/sh ftptest
  echo ftptest:ftptest | chpasswd
  grep -qx /bin/sh /etc/shells || echo /bin/sh >> /etc/shells
  mkdir -p /var/run/vsftpd/empty
  vsftpd "$DIR/vsftpd.conf" >/tmp/sharedclasses-vsftpd.log 2>&1 &
  echo $! > "$PIDFILE"
  sleep 1
  kill -0 "$(cat "$PIDFILE")" ;;
stop)
  [ -f "$PIDFILE" ] && kill "$(cat "$PIDFILE")" && rm -f "$PIDFILE" || true ;;
esac
