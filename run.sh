#!/usr/bin/env bash
# Lines and Tubes Care: install what is missing, build, start PostgreSQL and the site.
#   ./run.sh start   up to a running site, and print its address
#   ./run.sh test    the same on a fresh database, then run the tests
set -euo pipefail
cd "$(dirname "$0")"
repo=$(pwd)
mkdir -p run
export MONO_IOMAP=all

install() {
    local missing=()
    for pkg in mono-complete mono-fastcgi-server4 nginx-light postgresql; do
        dpkg -s "$pkg" >/dev/null 2>&1 || missing+=("$pkg")
    done
    if [ ${#missing[@]} -gt 0 ]; then
        apt-get update -qq
        DEBIAN_FRONTEND=noninteractive apt-get install -y -qq "${missing[@]}" >/dev/null
    fi
    npm install --no-audit --no-fund --silent
}

build() {
    dotnet build src/App.vbproj -nologo -v:q
    # Third-party scripts go where the page loads them.
    mkdir -p src/Script/Jquery/Dropdown src/JS src/CSS
    cp node_modules/jquery/dist/jquery.js src/Script/Jquery/jquery-1.10.2.js
    cp node_modules/chosen-js/chosen.jquery.js node_modules/chosen-js/chosen.css node_modules/chosen-js/chosen-sprite*.png src/Script/Jquery/Dropdown/
    # The picker with the date formatter it names as a dependency (its own bundled copy misreads 12-hour times).
    cat node_modules/php-date-formatter/js/php-date-formatter.js node_modules/jquery-mousewheel/jquery.mousewheel.js \
        node_modules/jquery-datetimepicker/build/jquery.datetimepicker.min.js >src/JS/DateTimePicker.js
    cp node_modules/jquery-datetimepicker/build/jquery.datetimepicker.min.css src/CSS/jquery.datetimepicker.css
}

database() {
    pg_ctlcluster 15 main start >/dev/null 2>&1 || true
    until pg_isready -q -h 127.0.0.1; do sleep 1; done
    local fresh=$1
    [ "$(su postgres -c "psql -qtAc \"SELECT 1 FROM pg_roles WHERE rolname = 'ltc'\"")" = 1 ] ||
        su postgres -c "psql -qc \"CREATE ROLE ltc LOGIN PASSWORD 'ltc'\""
    if [ "$fresh" = yes ]; then
        su postgres -c "dropdb --if-exists linesandtubes"
    fi
    if [ "$(su postgres -c "psql -qtAc \"SELECT 1 FROM pg_database WHERE datname = 'linesandtubes'\"")" != 1 ]; then
        su postgres -c "createdb -O ltc linesandtubes"
        for f in schema seed; do
            PGPASSWORD=ltc psql -q -h 127.0.0.1 -U ltc -d linesandtubes -v ON_ERROR_STOP=1 -f "src/App_Data/$f.sql"
        done
    fi
}

site() {
    [ -f run/nginx.pid ] && kill "$(cat run/nginx.pid)" 2>/dev/null || true
    [ -f run/mono.pid ] && kill "$(cat run/mono.pid)" 2>/dev/null || true
    sleep 1
    # Mono compiles the page with stubs/vbnc, so stubs/ comes first on PATH.
    PATH="$repo/stubs:$PATH" nohup fastcgi-mono-server4 /applications=/:"$repo/src" /socket=tcp:127.0.0.1:9000 \
        >run/mono.log 2>&1 &
    echo $! >run/mono.pid
    nginx -p "$repo/" -c "$repo/nginx.conf"
    # The first request compiles the page.
    for _ in $(seq 1 90); do
        curl -fs -o /dev/null "$url" && return 0
        sleep 2
    done
    echo "the site did not answer; see run/mono.log" >&2
    return 1
}

url="http://127.0.0.1:8080/NS/LinesAndTubesCare.aspx?Pt_No=P0001&IpNo=IP0001&DoCode=D001"

case "${1:-}" in
    start)
        install; build; database no; site
        echo "Lines and Tubes Care: $url"
        ;;
    test)
        install; build; database yes; site
        dotnet test tests/Tests.vbproj -nologo
        ;;
    *)
        echo "usage: $0 start|test" >&2
        exit 2
        ;;
esac
