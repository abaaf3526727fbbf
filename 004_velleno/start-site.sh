#!/bin/bash
# Starts the web platform's site (004_velleno/src/web, with the booking service's ProcessParamManager.asmx) on
# http://127.0.0.1:8080/: the databases made from their scripts where missing (the Jet stand-in for the platform's
# Access databases, the SQL Server stand-in for the booking service's elma3), fastcgi-mono-server4 on 127.0.0.1:9000
# and nginx in front of it. Build first (dotnet build VELLENO.sln). Runtime files go to run/site/.
#   004_velleno/start-site.sh          start (the servers keep running in the background)
#   004_velleno/start-site.sh stop     stop what this script started
# SITE_PORT, FASTCGI_PORT, BOOKING_SQL_PORT, DOCUMENT_HOST_PORT and AI_PORT (8080, 9000, 1433, 8702, 8703) run a second
# copy (from another checkout) beside the first: the booking database's and the document host's ports go into its Web.config.
set -e
ROOT=$(cd "$(dirname "$0")/.." && pwd)
SITE=$ROOT/004_velleno/src/web
RUN=$ROOT/run/site
SQLSERVER=$ROOT/stubs/SqlServer/bin/Debug/SqlServer.exe
SMSGATEWAY=$ROOT/stubs/SmsGateway/bin/Debug/SmsGateway.exe
SITE_PORT=${SITE_PORT:-8080}; FASTCGI_PORT=${FASTCGI_PORT:-9000}; BOOKING_SQL_PORT=${BOOKING_SQL_PORT:-1433}
DOCUMENT_HOST_PORT=${DOCUMENT_HOST_PORT:-8702}

stop() {
    [ -f "$RUN/nginx.pid" ] && nginx -p "$ROOT/" -c run/site/site.nginx.conf -e run/site/nginx-error.log -s stop 2>/dev/null || true
    for p in fastcgi sqlserver aihost dochost smsgateway; do
        if [ -f "$RUN/$p.pid" ]; then
            pid=$(cat "$RUN/$p.pid"); kill "$pid" 2>/dev/null || true; rm -f "$RUN/$p.pid"
            # gone before its port is taken again
            for i in $(seq 1 50); do kill -0 "$pid" 2>/dev/null || break; sleep 0.2; done
        fi
    done
}

listening() { (exec 3<>"/dev/tcp/127.0.0.1/$1") 2>/dev/null; }

if [ "$1" = "stop" ]; then stop; exit 0; fi

if [ ! -f "$SITE/bin/velleno.site.dll" ] || [ ! -f "$SQLSERVER" ]; then
    echo "build first: dotnet build VELLENO.sln" >&2; exit 1
fi
stop
mkdir -p "$RUN/temp/body" "$RUN/temp/fastcgi" "$RUN/temp/proxy" "$RUN/temp/uwsgi" "$RUN/temp/scgi" "$RUN/sqlserver"
chmod -R 777 "$RUN/temp"
# the folders the site writes to
mkdir -p "$SITE/App_Data/Temp" "$SITE/Logs" "$SITE/Temp/UnZip" "$SITE/UploadFiles" "$SITE/UploadPicts" "$SITE/Templets" "$SITE/Thumbs"

# the platform's databases (Access mode), made where missing
mono "$SITE/bin/Jet.exe" "$SITE/App_Data/velleno.mdb" "$SITE/App_Data/velleno.access.sql"
mono "$SITE/bin/Jet.exe" "$SITE/App_Data/ASPNetDB.mdb" "$SITE/App_Data/ASPNetDB.access.sql"

# the booking service's database and document host (sqlConnectionString's and HostElma's ports in Web.config)
sed -i "s/127\.0\.0\.1,[0-9]*;Initial Catalog=elma3;/127.0.0.1,$BOOKING_SQL_PORT;Initial Catalog=elma3;/; s#\"HostElma\" value=\"http://127\.0\.0\.1:[0-9]*/\"#\"HostElma\" value=\"http://127.0.0.1:$DOCUMENT_HOST_PORT/\"#" "$SITE/Web.config"

# the booking service's database on the SQL Server stand-in, unless a server already answers on BOOKING_SQL_PORT
if ! listening $BOOKING_SQL_PORT; then
    nohup mono "$SQLSERVER" --data "$RUN/sqlserver" --port $BOOKING_SQL_PORT --browser-port 0 \
        --schema "elma3=$ROOT/004_velleno/src/VELLENO/Web/booking.sql" > "$RUN/sqlserver.log" 2>&1 &
    echo $! > "$RUN/sqlserver.pid"
    for i in $(seq 1 60); do grep -q "listening" "$RUN/sqlserver.log" && break; sleep 0.5; done
fi

# the AI host stand-in (an OpenAI-type API) that the AI settings in admin.aspx can point at: http://127.0.0.1:8703/v1
AIHOST=$ROOT/stubs/AiHost/bin/Debug/AiHost.exe; AI_PORT=${AI_PORT:-8703}
if [ -f "$AIHOST" ] && ! listening $AI_PORT; then
    nohup mono "$AIHOST" --port $AI_PORT > "$RUN/aihost.log" 2>&1 &
    echo $! > "$RUN/aihost.pid"
fi

# the document host's stand-in (the booking service's HostElma, 127.0.0.1:DOCUMENT_HOST_PORT), keeping the uploaded
# files in App_Data/ElmaFiles, the service's ElmaFilesFolder; unless one already answers there
if ! listening $DOCUMENT_HOST_PORT; then
    nohup mono "$ROOT/stubs/DocumentHost/bin/Debug/DocumentHost.exe" --port $DOCUMENT_HOST_PORT --files "$SITE/App_Data/ElmaFiles" \
        --token booking > "$RUN/dochost.log" 2>&1 &
    echo $! > "$RUN/dochost.pid"
fi

# the SMS platform's gateway stand-in on 127.0.0.1:8701 (the setting SmsGateway), its accounts and log in run/site/sms
if [ -f "$SMSGATEWAY" ] && ! listening 8701; then
    nohup mono "$SMSGATEWAY" --port 8701 --data "$RUN/sms" > "$RUN/smsgateway.log" 2>&1 &
    echo $! > "$RUN/smsgateway.pid"
fi

cd "$SITE"
# MONO_ASPNET_INHIBIT_SETTINGSMAP: Mono's settings.map would put its SQLite providers in place of Web.config's SQL Server
# membership and role providers (AspNetSql*), which the site's SQL Server mode (setup.aspx) uses
MONO_IOMAP=all MONO_ASPNET_INHIBIT_SETTINGSMAP=1 nohup fastcgi-mono-server4 --applications=/:"$SITE" --socket=tcp:127.0.0.1:$FASTCGI_PORT \
    --logfile="$RUN/fastcgi.log" --loglevels=Standard > "$RUN/fastcgi.out" 2>&1 &
echo $! > "$RUN/fastcgi.pid"
cd "$ROOT"
sed "s/127.0.0.1:8080/127.0.0.1:$SITE_PORT/; s/127.0.0.1:9000/127.0.0.1:$FASTCGI_PORT/" 004_velleno/site.nginx.conf > "$RUN/site.nginx.conf"
nginx -p "$ROOT/" -c run/site/site.nginx.conf -e run/site/nginx-error.log
for i in $(seq 1 60); do listening $FASTCGI_PORT && break; sleep 0.5; done
echo "site: http://127.0.0.1:$SITE_PORT/login.aspx (booking service: http://127.0.0.1:$SITE_PORT/ProcessParamManager.asmx)"
