#!/usr/bin/env bash
# The one command: installs what is missing, starts the stand-in services (MariaDB, the KDC,
# the SQL Server stand-in), builds both programs and runs the tests. Run as root.
set -euo pipefail
cd "$(dirname "$0")"
need=()
for p in locales mono-complete xvfb xauth openbox mariadb-server krb5-kdc krb5-admin-server krb5-user unixodbc odbcinst tdsodbc imagemagick xdotool; do
  dpkg -s "$p" >/dev/null 2>&1 || need+=("$p")
done
if [ ${#need[@]} -gt 0 ]; then
  apt-get update -qq
  DEBIAN_FRONTEND=noninteractive apt-get install -y -qq "${need[@]}" >/dev/null
fi
# The programs expect Italian regional settings (dates as dd/mm/yyyy, decimal comma).
if ! locale -a | grep -qi '^it_IT.utf8$'; then
  echo "it_IT.UTF-8 UTF-8" >> /etc/locale.gen
  locale-gen >/dev/null
fi
bash stubs/native/build.sh
bash stubs/native/odbc.sh >/dev/null
bash stubs/services.sh
source stubs/env.sh
dotnet build src/BraraNia/BraraNia.vbproj -nologo -v q
dotnet build src/TeldaRio/TeldaRio.vbproj -nologo -v q
mkdir -p work/C:/coge/FilesETS work/C:/coge/cogedati work/output
cp -u src/TeldaRio/FilesETS/* work/C:/coge/FilesETS/   # the report templates
# each test class in a test host of its own, on a display of its own with a window manager
# (forms get activated as on a desktop; the tests start once it runs, as one that comes later
# activates a menu in the middle of a test), in the test host's own application domain (Mono's
# unload of a second domain that held forms can spin or crash after the last test)
for t in tests/*/*.vbproj; do
  dotnet build "$t" -nologo -v q
  for c in $(grep -ho '^Public Class [A-Za-z]*Tests' "$(dirname "$t")"/*.vb | cut -d' ' -f3); do
    xvfb-run -a -s "-screen 0 1280x1024x24" bash -c 'r=$(mktemp -u); openbox --startup "touch $r" >/dev/null 2>&1 & for i in $(seq 600); do [ -e "$r" ] && break; sleep 0.1; done; rm -f "$r"; dotnet test "$0" --no-build -nologo --filter "FullyQualifiedName~.$1" -- xUnit.AppDomain=denied' "$t" "$c"
  done
done
