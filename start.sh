#!/usr/bin/env bash
# Serves every web application and example site at http://127.0.0.1:80NN/ (NN = the part's number):
# nginx in front of one fastcgi-mono-server4 per site, with the servers the sites talk to.
#   ./start.sh            serve until stopped (Ctrl-C)
#   ./start.sh CMD ARGS   start everything, run CMD, stop what was started, exit with CMD's status
set -u
root=$(cd "$(dirname "$0")" && pwd)
run="$root/.run"
mkdir -p "$run"
export MONO_IOMAP=all

# Part number, site folder and its page.
sites="01:001_VALLEROWebControls/example:/
02:002_JaldaRa/example:/
03:003_DataGridCSharp/src:/home.aspx
04:004_VALLEROWebControls/example:/
06:006_whois/src:/register/WebForm1.aspx
07:007_Talnodex/example:/
08:008_DropDownInDataGrid/src:/home.aspx
10:010_Sectionthree/src:/Default.aspx
11:011_Sectiontwo/src:/Default.aspx"

pids=()
stop() {
  for pid in "${pids[@]}"; do kill "$pid" 2>/dev/null; done
  wait 2>/dev/null
}
trap 'stop; exit 130' INT TERM

# Build when needed (an up-to-date build does nothing).
dotnet build "$root/Parts.slnx" -v q -nologo >"$run/build.log" 2>&1 || { cat "$run/build.log"; exit 1; }

# The grids' databases, made from the Jet stand-in's SQL when missing.
for db in 003_DataGridCSharp/src/Data/myDB.mdb 008_DropDownInDataGrid/src/Data/myDB.mdb; do
  if [ ! -f "$root/$db" ]; then
    mkdir -p "$(dirname "$root/$db")"
    sqlite3 "$root/$db" <"$root/stubs/JetOleDb/myDB.sql" || exit 1
  fi
done

# The whois servers that 006 asks, pointed at this machine, and the whois stand-in.
for host in whois.internic.net whois.publicinterestregistry.net whois.neulevel.biz whois.afilias.info whois.nic.ir; do
  grep -Eq "^127\.0\.0\.1[[:space:]]+$host\$" /etc/hosts || echo "127.0.0.1 $host" >>/etc/hosts
done
mono "$root/stubs/Whois/bin/Whois.exe" "$root/stubs/Whois/domains.txt" >"$run/whois.log" 2>&1 &
pids+=($!)

# The SMTP server that 010 sends to: messages land in the maildir .run/mail.
/usr/bin/python3 -m aiosmtpd -n -l 127.0.0.1:25 -c aiosmtpd.handlers.Mailbox "$run/mail" >"$run/smtp.log" 2>&1 &
pids+=($!)

conf="$run/nginx.conf"
{
  echo "daemon off; pid $run/nginx.pid; error_log $run/nginx-error.log;"
  echo "events {}"
  echo "http { access_log off; client_body_temp_path $run/body; fastcgi_temp_path $run/fastcgi;"
  echo "  proxy_temp_path $run/proxy; uwsgi_temp_path $run/uwsgi; scgi_temp_path $run/scgi;"
  while IFS=: read -r nn dir _; do
    echo "  server { listen 127.0.0.1:80$nn; root $root/$dir;"
    echo "    location = / { rewrite ^ /Default.aspx last; }"
    echo "    location / { include /etc/nginx/fastcgi_params;"
    echo "      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name; fastcgi_param PATH_INFO \"\";"
    echo "      fastcgi_pass 127.0.0.1:90$nn; } }"
  done <<<"$sites"
  echo "}"
} >"$conf"

while IFS=: read -r nn dir _; do
  fastcgi-mono-server4 /applications=/:"$root/$dir" /socket=tcp:127.0.0.1:90"$nn" >"$run/mono-$nn.log" 2>&1 &
  pids+=($!)
done <<<"$sites"
nginx -c "$conf" -p "$run" >"$run/nginx.log" 2>&1 &
pids+=($!)

# Ready when every site answers its first request.
for i in $(seq 1 120); do
  ready=1
  while IFS=: read -r nn dir page; do
    code=$(curl -s -o /dev/null -w '%{http_code}' "http://127.0.0.1:80$nn$page") || true
    [ "$code" = 200 ] || ready=0
  done <<<"$sites"
  [ $ready = 1 ] && break
  sleep 1
done
[ $ready = 1 ] || echo "start.sh: not every site answers yet; see $run/" >&2

if [ $# -eq 0 ]; then
  echo "Serving http://127.0.0.1:8001/ to :8011/; Ctrl-C stops."
  wait
else
  "$@"
  status=$?
  stop
  exit $status
fi
