#!/usr/bin/env bash
# Builds the site and starts it on http://127.0.0.1:$PORT/ : fastcgi-mono-server4 behind nginx, and a local mail server.
# ./start.sh [stop]     PORT (default 8080) and MAIL_PORT (default 2525, as web_xml/web_config.xml says) may be set.
set -e
cd "$(dirname "$0")"
ROOT=$PWD RUN=$PWD/.run PORT=${PORT:-8080} MAIL_PORT=${MAIL_PORT:-2525}
stop() {
  for p in nginx fcgi mail; do
    [ -f "$RUN/$p.pid" ] && kill "$(cat "$RUN/$p.pid")" 2>/dev/null || true
    rm -f "$RUN/$p.pid"
  done
  rm -f "$RUN/fcgi.sock"
}
stop
[ "$1" = stop ] && { echo "stopped"; exit 0; }
dotnet build App.vbproj -nologo -v q
mkdir -p "$RUN/mail/"{tmp,new,cur} html uploadfile news_file_pages/sl shop_file_pages/sl user/user_document user_aspx Platform_caifutong parrot/user_leiimg
[ -f App_Data/parrot.db ] || sqlite3 App_Data/parrot.db < App_Data/schema.sql
export PATH="$ROOT/stubs:$PATH" MONO_IOMAP=all
setsid fastcgi-mono-server4 --applications=/:"$ROOT" --socket=unix:"$RUN/fcgi.sock" \
  --logfile="$RUN/fcgi.log" --loglevels=Standard </dev/null >"$RUN/fcgi.out" 2>&1 &
echo $! > "$RUN/fcgi.pid"
sed -e "s#@ROOT@#$ROOT#g" -e "s#@RUN@#$RUN#g" -e "s#@PORT@#$PORT#g" nginx.conf > "$RUN/nginx.conf"
nginx -c "$RUN/nginx.conf" -p "$RUN" -g "daemon off;" </dev/null >"$RUN/nginx.out" 2>&1 &
echo $! > "$RUN/nginx.pid"
setsid /usr/bin/python3 -m aiosmtpd -n -l 127.0.0.1:"$MAIL_PORT" -c aiosmtpd.handlers.Mailbox "$RUN/mail" </dev/null >"$RUN/mail.out" 2>&1 &
echo $! > "$RUN/mail.pid"
for i in $(seq 60); do [ -S "$RUN/fcgi.sock" ] && break; sleep 1; done
chmod 666 "$RUN/fcgi.sock" 2>/dev/null || true
echo "Site: http://127.0.0.1:$PORT/   admin: http://127.0.0.1:$PORT/parrot/index.aspx   stop: ./start.sh stop"
