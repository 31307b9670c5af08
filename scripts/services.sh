#!/bin/bash
# Installs what a new machine lacks and starts the services the program needs:
# PostgreSQL with the schema, the SQL Server stand-in, the loopback FTP server.
# Usage: source scripts/services.sh; start_services DATABASE PORT [fresh]
set -e
ROOT="$(cd "$(dirname "${BASH_SOURCE[0]}")/.." && pwd)"
export LANG=en_US.UTF-8 MONO_IOMAP=all PGOPTIONS="-c client_min_messages=warning"

install_packages() {
  local need=""
  command -v mono >/dev/null || need="$need mono-complete"
  command -v xvfb-run >/dev/null || need="$need xvfb"
  [ -e /usr/lib/libgdiplus.so ] || [ -e /usr/lib/x86_64-linux-gnu/libgdiplus.so.0 ] || need="$need libgdiplus"
  command -v pg_ctlcluster >/dev/null || need="$need postgresql"
  [ -x /usr/sbin/vsftpd ] || need="$need vsftpd"
  [ -e /usr/share/fonts/truetype/dejavu/DejaVuSans.ttf ] || need="$need fonts-dejavu-core"
  command -v openssl >/dev/null || need="$need openssl"
  command -v cupsd >/dev/null || need="$need cups printer-driver-cups-pdf"
  if [ -n "$need" ]; then
    apt-get update -q && DEBIAN_FRONTEND=noninteractive apt-get install -y -q $need
  fi
}

build_all() {
  (cd "$ROOT" && dotnet build SchedulerBilling.slnx -v q -nologo)
}

# start_postgres DB [fresh]: starts the cluster and loads the schema into a new database.
start_postgres() {
  local db="$1"
  pg_ctlcluster 15 main start 2>/dev/null || true
  for i in $(seq 30); do pg_isready -q && break; sleep 1; done
  su postgres -c "psql -tc \"select 1 from pg_roles where rolname='root'\"" | grep -q 1 ||
    su postgres -c "psql -qc 'create role root superuser login'"
  [ "$2" = fresh ] && dropdb --if-exists --force "$db"
  if ! psql -lqt | cut -d'|' -f1 | grep -qw "$db"; then
    createdb "$db"
    psql -q -v ON_ERROR_STOP=1 -d "$db" -f "$ROOT/db/schema.sql" >/dev/null
  fi
  psql -q -v ON_ERROR_STOP=1 -d "$db" -f "$ROOT/db/tsql.sql" >/dev/null
}

wait_port() {
  for i in $(seq 60); do (echo >/dev/tcp/127.0.0.1/$1) 2>/dev/null && return 0; sleep 0.5; done
  echo "port $1 did not open" >&2; return 1
}

# start_sqlserver DB PORT: the SQL Server stand-in on 127.0.0.1:PORT over database DB.
start_sqlserver() {
  pkill -f "SqlServer.dll $2" && sleep 1
  nohup dotnet "$ROOT/stubs/SqlServer/bin/Debug/net10.0/SqlServer.dll" "$2" \
    "Host=/var/run/postgresql;Database=$1;Username=root" >"/tmp/sqlserver-$2.log" 2>&1 &
  wait_port "$2"
}

# start_ftp: the clearinghouse's FTP server on 127.0.0.1:2121 (user billing, password billing,
# explicit FTPS with a certificate made here), files in /var/lib/billing/ftp.
start_ftp() {
  mkdir -p /var/lib/billing/ftp /var/run/vsftpd/empty
  (echo >/dev/tcp/127.0.0.1/2121) 2>/dev/null && return 0
  id billing >/dev/null 2>&1 || useradd -d /var/lib/billing/ftp -s /bin/bash billing
  echo billing:billing | chpasswd
  chown billing /var/lib/billing/ftp
  [ -e /var/lib/billing/ftp-cert.pem ] || openssl req -x509 -newkey rsa:2048 -nodes -days 3650 \
    -subj /CN=localhost -keyout /var/lib/billing/ftp-cert.pem -out /var/lib/billing/ftp-cert.pem 2>/dev/null
  nohup /usr/sbin/vsftpd "$ROOT/scripts/vsftpd.conf" >/tmp/vsftpd.log 2>&1 &
  wait_port 2121
}

# start_printer: a PDF printer (CUPS-PDF, output in ~/PDF) for the print jobs.
start_printer() {
  pgrep -x cupsd >/dev/null || cupsd
  for i in $(seq 20); do lpstat -r 2>/dev/null | grep -q "is running" && break; sleep 0.5; done
  lpstat -p PDF >/dev/null 2>&1 || { lpadmin -p PDF -v cups-pdf:/ -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd -E && lpadmin -d PDF; } ||
    echo "no PDF printer: printing jobs will fail" >&2
}

start_services() {
  install_packages
  mkdir -p /var/lib/billing/{export,responses,responses/processed,edi270,edi271,edi271/processed,cms1500}
  start_postgres "$1" "$3"
  start_sqlserver "$1" "$2"
  start_ftp
  start_printer
}
