#!/bin/bash
# Installs what sysUtility needs, starts MariaDB (in place of SQL Server) and CUPS, then:
#   run.sh test   builds and runs the tests under Xvfb, on a database loaded anew
#   run.sh start  builds and starts the program (on $DISPLAY, or under Xvfb without one)
set -euo pipefail
cd "$(dirname "$0")/.."
need=()
command -v mono >/dev/null || need+=(mono-devel)
command -v mariadbd >/dev/null || [ -x /usr/sbin/mariadbd ] || need+=(mariadb-server)
command -v Xvfb >/dev/null || need+=(xvfb)
command -v xauth >/dev/null || need+=(xauth)
[ -x /usr/sbin/cupsd ] || need+=(cups)
if ((${#need[@]})); then
  apt-get update -qq
  DEBIAN_FRONTEND=noninteractive apt-get install -y -qq "${need[@]}" >/dev/null
fi

# MariaDB on 127.0.0.1:3306 with a data folder of its own
DATA=$PWD/.mariadb SOCK=$PWD/.mariadb/mysqld.sock
sql() { mariadb --socket="$SOCK" -u root "$@"; }
if ! mariadb-admin --socket="$SOCK" -u root ping >/dev/null 2>&1; then
  [ -d "$DATA/db/mysql" ] || mariadb-install-db --user=root --datadir="$DATA/db" >/dev/null
  /usr/sbin/mariadbd --user=root --datadir="$DATA/db" --socket="$SOCK" --pid-file="$DATA/mysqld.pid" \
    --bind-address=127.0.0.1 --port=3306 --log-error="$DATA/error.log" &
  for _ in $(seq 60); do mariadb-admin --socket="$SOCK" -u root ping >/dev/null 2>&1 && break; sleep 1; done
fi
fresh=$( [ "${1:-}" = test ] || ! sql -e "USE sysutility" 2>/dev/null && echo 1 || true)
if [ -n "$fresh" ]; then
  sql -e "DROP DATABASE IF EXISTS sysutility; CREATE DATABASE sysutility CHARACTER SET utf8mb4;
    CREATE USER IF NOT EXISTS 'sysutility'@'127.0.0.1' IDENTIFIED BY 'sysutility';
    CREATE USER IF NOT EXISTS 'sysutility'@'localhost' IDENTIFIED BY 'sysutility';
    GRANT ALL ON sysutility.* TO 'sysutility'@'127.0.0.1', 'sysutility'@'localhost';"
  sql sysutility < src/schema.sql
fi

# CUPS with one queue that prints to a file
if ! lpstat -r 2>/dev/null | grep -q 'is running'; then
  grep -q '^FileDevice Yes' /etc/cups/cups-files.conf || echo 'FileDevice Yes' >> /etc/cups/cups-files.conf
  /usr/sbin/cupsd
  for _ in $(seq 30); do lpstat -r 2>/dev/null | grep -q 'is running' && break; sleep 1; done
fi
lpstat -p FilePrinter >/dev/null 2>&1 || lpadmin -p FilePrinter -E -v "file://$PWD/.printed"

# A display of its own: Xvfb names the free display it took once it is ready
xserver() {
  exec {fd}< <(exec Xvfb -displayfd 1 -screen 0 1280x1024x24 -nolisten tcp 2>/dev/null)
  xpid=$!
  trap 'kill $xpid 2>/dev/null' EXIT
  read -r -u "$fd" n
  export DISPLAY=:$n
}

export MONO_IOMAP=all
case "${1:-}" in
  test)
    dotnet build tests/sysUtility.Tests.vbproj -v q -nologo
    xserver
    dotnet test tests/sysUtility.Tests.vbproj --no-build -nologo ;;
  start)
    dotnet build src/sysUtility.vbproj -v q -nologo
    [ -n "${DISPLAY:-}" ] || xserver
    mono src/bin/Debug/net48/sysUtility.exe ;;
  *) echo "usage: bash scripts/run.sh test|start"; exit 2 ;;
esac
