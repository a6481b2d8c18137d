# Setup shared by test.sh and start.sh: installs the Debian packages, builds src/bin/App.dll,
# starts PostgreSQL with the role, database and schema that src/web.config names, then the site
# (fastcgi-mono-server4 behind nginx on 127.0.0.1:8080). stop_site stops what it started.
set -e
root=$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)
cd "$root"
if ! command -v fastcgi-mono-server4 >/dev/null || ! command -v nginx >/dev/null || ! command -v pg_ctlcluster >/dev/null ||
    [ ! -f /usr/lib/mono/4.5/Facades/netstandard.dll ]; then
    apt-get update -q
    DEBIAN_FRONTEND=noninteractive apt-get install -y -q mono-fastcgi-server4 mono-devel nginx-light postgresql curl
fi
dotnet build src/App.vbproj -nologo -v q

service postgresql start
psql_admin() { su postgres -c "psql -qtA -c \"$1\""; }
[ "$(psql_admin "SELECT 1 FROM pg_roles WHERE rolname = 'cas'")" = 1 ] || psql_admin "CREATE ROLE cas LOGIN PASSWORD 'cas'"
[ "$(psql_admin "SELECT 1 FROM pg_database WHERE datname = 'cas'")" = 1 ] || psql_admin "CREATE DATABASE cas OWNER cas"
PGPASSWORD=cas PGOPTIONS=--client-min-messages=warning psql -h 127.0.0.1 -U cas -d cas -q -v ON_ERROR_STOP=1 -f src/App_Data/schema.sql

PATH="$root/stubs:$PATH" fastcgi-mono-server4 /applications=/:"$root/src" /socket=tcp:127.0.0.1:9000 >.site.log 2>&1 &
site_pid=$!
nginx -p "$root/" -c "$root/nginx.conf"
stop_site() { nginx -p "$root/" -c "$root/nginx.conf" -s stop; kill "$site_pid"; }
for i in $(seq 60); do
    curl -s -o /dev/null http://127.0.0.1:8080/js/Common.js && break
    sleep 1
done
