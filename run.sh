#!/bin/bash
# ./run.sh test    installs what is missing, builds everything and runs the tests under Xvfb.
# ./run.sh start   builds and starts the program, on an Xvfb display when there is none.
set -e
cd "$(dirname "$0")"

missing=""
command -v mono >/dev/null || missing="$missing mono-devel"
[ -e /usr/lib/mono/4.5/System.Windows.Forms.dll ] || missing="$missing libmono-system-windows-forms4.0-cil"
ldconfig -p | grep -q libgdiplus || missing="$missing libgdiplus"
command -v Xvfb >/dev/null || missing="$missing xvfb"
command -v cc >/dev/null || missing="$missing gcc"
if [ -n "$missing" ]; then
    apt-get update -qq
    DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $missing
fi

own_display() {
    local n=99
    while [ -e /tmp/.X11-unix/X$n ] || [ -e /tmp/.X$n-lock ]; do n=$((n + 1)); done
    Xvfb :$n -screen 0 1280x1024x24 >/dev/null 2>&1 &
    XVFB=$!
    trap 'kill $XVFB' EXIT
    for i in $(seq 50); do [ -e /tmp/.X11-unix/X$n ] && break; sleep 0.1; done
    export DISPLAY=:$n
}

case "$1" in
test)
    dotnet build tests/tests.vbproj -nologo -v quiet
    own_display
    cd tests/bin/Debug/net48
    set +e
    mono xunit.console.exe tests.dll -noshadow | tee /tmp/xunit-summary.$$
    status=${PIPESTATUS[0]}
    # The plain closing line: passed and failed counts from the runner's summary.
    sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\), Skipped: \([0-9]*\).*/\1 \2 \3 \4/p' /tmp/xunit-summary.$$ |
        while read total errors failed skipped; do
            echo "$((total - errors - failed - skipped)) passed, $((errors + failed)) failed, $skipped skipped"
        done
    rm -f /tmp/xunit-summary.$$
    exit $status
    ;;
start)
    shift
    dotnet build src/novabench3.vbproj -nologo -v quiet
    [ -n "$DISPLAY" ] || own_display
    mono src/bin/Debug/net48/novabench3.exe "$@"
    ;;
*)
    echo "usage: ./run.sh test | start [result file]" >&2
    exit 2
    ;;
esac
