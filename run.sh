#!/usr/bin/env bash
# Starts one program: ./run.sh TeldaRio | ./run.sh BraraNia (built by ./test.sh).
# It runs from work/, which holds the C:/coge/... folders the code expects, on $DISPLAY,
# or on a new Xvfb display (:99, with a window manager) when none is attached.
set -euo pipefail
root="$(cd "$(dirname "$0")" && pwd)"
case "${1:-}" in
  TeldaRio) exe="$root/src/TeldaRio/bin/Debug/net48/TeldaRio.exe" ;;
  BraraNia) exe="$root/src/BraraNia/bin/Debug/net48/BraraNia.exe" ;;
  *) echo "usage: $0 TeldaRio|BraraNia" >&2; exit 2 ;;
esac
bash "$root/stubs/services.sh"
source "$root/stubs/env.sh"
cd "$root/work"
mkdir -p C:/coge/FilesETS C:/coge/Sedi C:/coge/Backup C:/coge/cogedati C:/Temp output
cp -u "$root"/src/TeldaRio/FilesETS/* C:/coge/FilesETS/   # the report templates
[ -s C:/coge/FilesETS/NomeServer.txt ] || echo localhost > C:/coge/FilesETS/NomeServer.txt
if [ -z "${DISPLAY:-}" ]; then
  export DISPLAY=:99
  pgrep -f "Xvfb :99" >/dev/null || { Xvfb :99 -screen 0 1280x1024x24 >/dev/null 2>&1 & sleep 1; openbox >/dev/null 2>&1 & }
fi
exec mono "$exe"
