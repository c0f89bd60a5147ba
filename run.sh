#!/bin/bash
# Builds src and serves it on 127.0.0.1:$PORT (default 8080) through nginx and fastcgi-mono-server4,
# in the foreground until Ctrl-C. "./run.sh test" serves it while `dotnet test tests` runs, then stops.
set -e
root=$(cd "$(dirname "$0")" && pwd)
PORT=${PORT:-8080}
FASTCGI_PORT=${FASTCGI_PORT:-9000}
dotnet build "$root/src/PagedRepeater.vbproj" -nologo -v q

run=$(mktemp -d)
trap 'kill $(jobs -p) 2>/dev/null; wait; rm -rf "$run"' EXIT
trap exit INT TERM
cat > "$run/nginx.conf" <<CONF
pid $run/nginx.pid;
error_log stderr;
events {}
http {
    access_log off;
    client_body_temp_path $run;
    fastcgi_temp_path $run;
    server {
        listen 127.0.0.1:$PORT;
        root $root/src;
        location / {
            fastcgi_pass 127.0.0.1:$FASTCGI_PORT;
            include /etc/nginx/fastcgi_params;
            fastcgi_param PATH_INFO "";
            fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
        }
    }
}
CONF
PATH="$root/stubs:$PATH" fastcgi-mono-server4 /applications=/:"$root/src/" /socket=tcp:127.0.0.1:$FASTCGI_PORT &
nginx -e stderr -c "$run/nginx.conf" -g 'daemon off;' &

if [ "$1" = test ]; then
    export BASE_URL=http://127.0.0.1:$PORT/
    until curl -sf -o /dev/null "$BASE_URL"WebForm1.aspx; do
        [ "$(jobs -rp | wc -l)" = 2 ] || exit 1
        sleep 1
    done
    dotnet test "$root/tests"
else
    wait -n
fi
