#!/bin/bash
# ./run.sh test   installs what this machine lacks, builds, and runs the tests under Xvfb
# ./run.sh start [VERSION UPTIME URL]   builds, starts the stand-in server (which answers the
#                 update check with VERSION, UPTIME and URL when given) and then the program
set -eo pipefail
cd "$(dirname "$0")"
PORT=${PAYCODE_PORT:-8765}
OUT=src/bin/Debug/net48
TESTS=tests/renvodex.Tests/bin/Debug/net48
export MONO_IOMAP=all PATH="$PWD/stubs:$PATH"

install() {
    local packages="mono-devel libmono-system-windows-forms4.0-cil xvfb openbox espeak-ng gcc fonts-wqy-zenhei"
    dpkg -s $packages > /dev/null 2>&1 ||
        { apt-get update && DEBIAN_FRONTEND=noninteractive apt-get install -y $packages; }
}

# Builds a project and puts the native stand-ins beside it.
build() {
    dotnet build -nologo -v q "$1"
    gcc -shared -fPIC -o "$2/libkernel32.so" stubs/native/kernel32.c
    gcc -shared -fPIC -o "$2/libuser32.so" stubs/native/user32.c
}

case "$1" in
test)
    install
    build tests/renvodex.Tests "$TESTS"
    cd "$TESTS"
    status=0 tmp=$(mktemp -d)
    TMPDIR=$tmp xvfb-run -a sh -c 'openbox & mono xunit.console.exe renvodex.Tests.dll -parallel none -noshadow' | tee test.log || status=$?
    sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\), Skipped: \([0-9]*\).*/echo $((\1-\3-\4)) passed, $((\2+\3)) failed, \4 skipped/p' test.log | sh
    rm -rf "$tmp"
    exit $status
    ;;
start)
    install
    build src "$OUT"
    dotnet build -nologo -v q stubs/PaycodeServer
    dotnet build -nologo -v q stubs/BaiduRedirect -o "$OUT"
    grep -q baidu_redirect "$OUT/renvodex.exe.config" || {
        sed -i 's#</configuration>##' "$OUT/renvodex.exe.config"
        sed "s/PORT/$PORT/" stubs/baidu-redirect.config >> "$OUT/renvodex.exe.config"
        echo '</configuration>' >> "$OUT/renvodex.exe.config"
    }
    sed -i "s#\(baidu_redirect\" value=\"http://127.0.0.1:\)[0-9]*#\1$PORT#" "$OUT/renvodex.exe.config"
    [ -e "$OUT/setting.ini" ] || printf '[System]\nping_host=127.0.0.1\n' > "$OUT/setting.ini"
    sed -i "/^api_base=/d; s#^\[System\]#&\napi_base=http://127.0.0.1:$PORT/index.php/api/#" "$OUT/setting.ini"
    mono stubs/PaycodeServer/bin/Debug/net48/PaycodeServer.exe "$PORT" "${@:2}" &
    trap 'kill $!' EXIT
    sleep 2
    cd "$OUT"
    if [ -n "$DISPLAY" ]; then mono renvodex.exe; else xvfb-run -a mono renvodex.exe; fi
    ;;
*)
    echo "usage: ./run.sh test | ./run.sh start [VERSION UPTIME URL]" >&2; exit 2
    ;;
esac
