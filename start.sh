#!/usr/bin/env bash
# Starts LP2548 as its users run it: installs what is missing, starts a local PostgreSQL (port
# 55432) holding db/schema.sql, builds, and opens the program (under Xvfb when there is no display).
# test.sh sources this file for its functions.
set -euo pipefail
ROOT=$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)

install_packages() {
    local missing=()
    command -v mono >/dev/null || missing+=(mono-complete)
    command -v Xvfb >/dev/null || missing+=(xvfb)
    [ -e /usr/share/fonts/opentype/ipafont-gothic/ipag.ttf ] || missing+=(fonts-ipafont-gothic)
    command -v fc-match >/dev/null || missing+=(fontconfig)
    ls /usr/lib/postgresql/*/bin/initdb >/dev/null 2>&1 || missing+=(postgresql)
    command -v cupsd >/dev/null || missing+=(cups)
    [ -e /usr/lib/cups/backend/cups-pdf ] || missing+=(printer-driver-cups-pdf)
    if [ ${#missing[@]} -gt 0 ]; then
        apt-get update -qq
        DEBIAN_FRONTEND=noninteractive apt-get install -y -qq "${missing[@]}" >/dev/null
    fi
}

# Starts cups with a PDF printer (cups-pdf) as the default printer.
start_printer() {
    pgrep -x cupsd >/dev/null || cupsd
    for _ in $(seq 30); do lpstat -r >/dev/null 2>&1 && break; sleep 0.5; done
    lpstat -p PDF >/dev/null 2>&1 || lpadmin -p PDF -E -v cups-pdf:/ -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd
    lpadmin -d PDF
}

# Starts an Xvfb display of its own and exports DISPLAY.
start_display() {
    local n=90
    while [ -e /tmp/.X$n-lock ]; do n=$((n + 1)); done
    Xvfb :$n -screen 0 1280x1024x24 -nolisten tcp >/dev/null 2>&1 &
    XVFB_PID=$!
    for _ in $(seq 100); do [ -e /tmp/.X11-unix/X$n ] && break; sleep 0.1; done
    export DISPLAY=:$n
}

as_postgres() {
    if [ "$(id -u)" = 0 ]; then runuser -u postgres -- "$@"; else "$@"; fi
}

# The newest installed PostgreSQL's bin folder.
pg_bin() {
    dirname "$(ls /usr/lib/postgresql/*/bin/initdb | sort -V | tail -1)"
}

# start_cluster DIR PORT: a PostgreSQL cluster in DIR on PORT with database lp2548 and the schema.
start_cluster() {
    local dir=$1 port=$2 bin
    bin=$(pg_bin)
    if [ ! -e "$dir/PG_VERSION" ]; then
        mkdir -p "$dir"
        [ "$(id -u)" = 0 ] && chown postgres "$dir"
        as_postgres "$bin/initdb" -D "$dir" -A trust -U postgres -E UTF8 --locale=C >/dev/null
        local fresh=1
    fi
    as_postgres "$bin/pg_ctl" -D "$dir" -o "-p $port -k $dir -c listen_addresses=localhost" -l "$dir/server.log" -w start >/dev/null
    if [ -n "${fresh:-}" ]; then
        as_postgres "$bin/createdb" -h localhost -p "$port" -U postgres lp2548
        as_postgres psql -q -h localhost -p "$port" -U postgres -d lp2548 -v ON_ERROR_STOP=1 -f - < "$ROOT/db/schema.sql"
    fi
}

build() {
    dotnet build "$ROOT/$1" -c Release -nologo -v q -clp:NoSummary -p:WarningLevel=0
}

main() {
    install_packages
    start_printer
    local data=/var/lib/postgresql/lp2548
    [ "$(id -u)" = 0 ] || data=$HOME/.lp2548/pgdata
    as_postgres test -e "$data/postmaster.pid" || start_cluster "$data" 55432
    build src/LP2548.vbproj
    cd "$ROOT/src/bin/Release/net48"
    [ -n "${DISPLAY:-}" ] || start_display
    MONO_IOMAP=all exec mono LP2548.exe "$@"
}

if [ "${BASH_SOURCE[0]}" = "$0" ]; then
    main "$@"
fi
