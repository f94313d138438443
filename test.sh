#!/usr/bin/env bash
# Builds LP2548 and runs its tests under Mono and Xvfb against a throwaway PostgreSQL cluster
# loaded from db/schema.sql; installs what is missing first.
set -euo pipefail
ROOT=$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)
source "$ROOT/start.sh"

install_packages
command -v pdftotext >/dev/null || DEBIAN_FRONTEND=noninteractive apt-get install -y -qq poppler-utils >/dev/null
start_printer
cluster=$(mktemp -d /tmp/lp2548-test-XXXXXX)
port=55433
stop_cluster() {
    as_postgres "$(pg_bin)/pg_ctl" -D "$cluster" -m immediate stop >/dev/null 2>&1 || true
    rm -rf "$cluster"
}
trap stop_cluster EXIT
start_cluster "$cluster" $port

build tests/LP2548.Tests.vbproj
cd "$ROOT/tests/bin/Release/net48"
export LP2548_TEST_DB="Host=localhost;Port=$port;Database=lp2548;Username=postgres"
export MONO_IOMAP=all
status=0
start_display
trap 'stop_cluster; kill $XVFB_PID 2>/dev/null || true' EXIT
mono xunit.console.exe LP2548.Tests.dll -noappdomain -parallel none "$@" | tee /tmp/lp2548-tests.log || status=$?
# The runner's summary as one plain line.
sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\), Skipped: \([0-9]*\).*/\1 \2 \3 \4/p' /tmp/lp2548-tests.log | tail -1 |
    while read -r total errors failed skipped; do
        echo "$((total - errors - failed - skipped)) passed, $((failed + errors)) failed, $skipped skipped"
    done
exit $status
