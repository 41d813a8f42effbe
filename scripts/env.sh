# Sourced by start.sh and test.sh: installs what is missing, builds the Twitter stand-in server,
# and starts the services the program talks to when they are not running yet:
#   MariaDB on 127.0.0.1:53939 with db/schema.sql (loaded once), data in .run/mariadb
#   the Twitter stand-in server on 127.0.0.1:$TWITTER_PORT
#   Xvfb when there is no display that answers
# and sets the settings that point the program at them. Extra Debian packages may be named as
# arguments.
set -euo pipefail
ROOT=$(cd "$(dirname "${BASH_SOURCE[0]}")/.." && pwd)
RUN=$ROOT/.run
mkdir -p "$RUN"

export MYSQL_SERVER=127.0.0.1
export TWITTER_PORT=${TWITTER_PORT:-53980}
export TWITTER_URL=http://127.0.0.1:$TWITTER_PORT
export MONO_IOMAP=all
export LANG=ja_JP.UTF-8
export DOTNET_CLI_TELEMETRY_OPTOUT=1 DOTNET_NOLOGO=1

missing=()
for package in mono-devel libmono-system-windows-forms4.0-cil xvfb mariadb-server "$@"; do
  dpkg -s "$package" >/dev/null 2>&1 || missing+=("$package")
done
if [ ${#missing[@]} -gt 0 ]; then
  apt-get update -q
  DEBIAN_FRONTEND=noninteractive apt-get install -y -q --no-install-recommends "${missing[@]}"
fi

# Starts a command in the background, detached from this shell's output.
detach() { local log=$1; shift; setsid "$@" >"$log" 2>&1 </dev/null & }
listening() { (exec 3<>"/dev/tcp/127.0.0.1/$1") 2>/dev/null; }
wait_for() { for _ in $(seq 120); do "$@" && return 0; sleep 0.5; done; echo "timed out: $*" >&2; return 1; }

# A fixed socket, so that a server started from another checkout is found too.
SOCKET=/tmp/gbf-mariadb.sock
if ! listening 53939; then
  if [ ! -d "$RUN/mariadb/mysql" ]; then
    mariadb-install-db --no-defaults --user=root --datadir="$RUN/mariadb" --skip-test-db \
      >"$RUN/mariadb-install.log" 2>&1
  fi
  detach "$RUN/mariadb.log" mariadbd --no-defaults --user=root --datadir="$RUN/mariadb" \
    --socket="$SOCKET" --bind-address=127.0.0.1 --port=53939 --pid-file="$RUN/mariadb.pid" \
    --character-set-server=utf8mb4 --collation-server=utf8mb4_general_ci
  wait_for listening 53939
fi
# A new data folder's anonymous accounts would shadow 'app-user'@'%' for local connections.
mariadb --socket="$SOCKET" -e "USE gbf_data" 2>/dev/null || {
  mariadb --socket="$SOCKET" -e "DELETE FROM mysql.global_priv WHERE User = ''; FLUSH PRIVILEGES"
  mariadb --socket="$SOCKET" <"$ROOT/db/schema.sql"
}

dotnet build "$ROOT/stubs/TwitterServer/TwitterServer.vbproj" -nologo -v q
if ! listening "$TWITTER_PORT"; then
  detach "$RUN/twitter.log" mono "$ROOT/stubs/TwitterServer/bin/Debug/net48/TwitterServer.exe" "$TWITTER_PORT"
  wait_for listening "$TWITTER_PORT"
fi

# A display that answers: the one given, else this folder's Xvfb, else a new Xvfb on a free
# display number (a stale socket from a server that is gone doesn't count).
answers() { xkbcomp -w 0 "$DISPLAY" /dev/null >/dev/null 2>&1; }
if [ -z "${DISPLAY:-}" ] || ! answers; then
  DISPLAY=:$(cat "$RUN/xvfb.display" 2>/dev/null || true)
  if ! answers; then
    rm -f "$RUN/xvfb.display"
    detach "$RUN/xvfb.log" Xvfb -displayfd 3 -screen 0 1280x1024x24 -nolisten tcp 3>"$RUN/xvfb.display"
    wait_for test -s "$RUN/xvfb.display"
    DISPLAY=:$(cat "$RUN/xvfb.display")
    wait_for answers || { cat "$RUN/xvfb.log" >&2; exit 1; }
  fi
  export DISPLAY
fi
