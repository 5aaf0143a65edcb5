#!/bin/bash
# Starts the program (no arguments) or the command given as arguments, e.g.
#   ./start.sh mono path/to/xunit.console.exe tests.dll
# with the web stand-in (stubs/web, replacing the web services the program queries) up as the
# http(s) proxy. Builds what is out of date; makes the local CA and server certificate in .certs/.
# WEBSTUB_DATA (data file) and WEBSTUB_PORT (port; else the first free from 8118) pass through.
set -e
cd "$(dirname "$0")"
root=$PWD

# 1. Build what is missing or older than its sources.
stale() { [ ! -f "$1" ] || [ -n "$(find "${@:2}" -type f \( -name '*.vb' -o -name '*.vbproj' -o -name '*.resx' \) \
    -not -path '*/bin/*' -not -path '*/obj/*' -newer "$1" -print -quit 2>/dev/null)" ]; }
build() { out=$(dotnet build "$1" -nologo -v q 2>&1) || { echo "$out" >&2; exit 1; }; }
if stale monitor-sait/program/XMLYandex.exe src stubs/Excel stubs/OleDb stubs/Marshal stubs/Awesomium; then
    build src/XMLYandex.vbproj
fi
if stale stubs/web/bin/webstub.exe stubs/web; then
    build stubs/web/web.vbproj
fi

# 2. The local CA (a name of its own: Mono's store files CAs by subject) and the certificate for
# yandex.ru, made again when absent or expiring, handed to Mono.
certs=$root/.certs
if [ ! -f "$certs/server.p12" ] || ! openssl x509 -checkend 86400 -noout -in "$certs/server.pem" >/dev/null 2>&1; then
    mkdir -p "$certs"
    (
        cd "$certs"
        openssl req -x509 -newkey rsa:2048 -nodes -days 3650 -subj "/CN=Local web stand-in CA $(date +%s%N)" \
            -addext "basicConstraints=critical,CA:TRUE" -addext "keyUsage=critical,keyCertSign,cRLSign" \
            -keyout ca.key -out ca.pem
        openssl req -newkey rsa:2048 -nodes -subj "/CN=yandex.ru" -keyout server.key -out server.csr
        printf '%s\n' "subjectAltName=DNS:yandex.ru,DNS:xml.yandex.ru,DNS:*.yandex.ru" \
            "basicConstraints=CA:FALSE" "extendedKeyUsage=serverAuth" >server.ext
        openssl x509 -req -days 825 -in server.csr -CA ca.pem -CAkey ca.key -CAcreateserial \
            -extfile server.ext -out server.pem
        openssl pkcs12 -export -in server.pem -inkey server.key -passout pass:webstub -out server.p12 \
            -certpbe PBE-SHA1-3DES -keypbe PBE-SHA1-3DES -macalg sha1
    ) >/dev/null 2>&1
fi
cert-sync --user "$certs/ca.pem" >/dev/null 2>&1

# 3. The stand-in, on a free port, stopped on exit.
busy() { (exec 3<>"/dev/tcp/127.0.0.1/$1") 2>/dev/null; }
port=${WEBSTUB_PORT:-}
if [ -n "$port" ]; then
    ! busy $port || { echo "port $port is in use" >&2; exit 1; }
else
    port=8118
    while busy $port; do port=$((port + 1)); done
fi
mono stubs/web/bin/webstub.exe port=$port data="${WEBSTUB_DATA:-$root/stubs/web/sites.xml}" \
    cert="$certs/server.p12" pass=webstub >>stubs/web/bin/webstub.log 2>&1 &
stub=$!
trap 'kill $stub 2>/dev/null' EXIT
until busy $port; do
    kill -0 $stub 2>/dev/null || { echo "web stand-in did not start, see stubs/web/bin/webstub.log" >&2; exit 1; }
    sleep 0.2
done
export http_proxy=http://127.0.0.1:$port https_proxy=http://127.0.0.1:$port

# 4. Russian culture (Mono takes it from LANG; the locale itself, built here when the system lacks
# it, keeps Mono's default and console encodings UTF-8), then the program or the given command,
# under a virtual display where there is none.
if ! locale -a 2>/dev/null | grep -qix 'ru_RU.utf-\?8'; then
    [ -f stubs/web/bin/locale/ru_RU.UTF-8/LC_CTYPE ] ||
        { mkdir -p stubs/web/bin/locale && localedef -i ru_RU -f UTF-8 stubs/web/bin/locale/ru_RU.UTF-8; } >/dev/null 2>&1 || true
    export LOCPATH=$root/stubs/web/bin/locale
fi
unset LC_ALL
export LANG=ru_RU.UTF-8 MONO_IOMAP=all
[ $# -gt 0 ] || set -- mono monitor-sait/program/XMLYandex.exe
set +e
if [ -z "$DISPLAY" ]; then xvfb-run -a "$@"; else "$@"; fi
