#!/usr/bin/env bash
# Installs what is missing, sets up the database, builds MiteRio.sln and runs every test project.
set -euo pipefail
export MONO_IOMAP=all FONTCONFIG_FILE="$(cd "$(dirname "$0")" && pwd)/fonts.conf"
cd "$(dirname "$0")"
need=()
command -v mono >/dev/null || need+=(mono-complete)
command -v xvfb-run >/dev/null || need+=(xvfb)
command -v xauth >/dev/null || need+=(xauth)
command -v xdg-open >/dev/null || need+=(xdg-utils)
fc-list 2>/dev/null | grep -qi ipa || need+=(fonts-ipafont)
command -v openssl >/dev/null || need+=(openssl)
if [ ${#need[@]} -gt 0 ]; then
  apt-get update
  DEBIAN_FRONTEND=noninteractive apt-get install -y "${need[@]}"
fi
bash db/setup.sh --reset
dotnet build MiteRio.sln
status=0
for p in tests/*/*.??proj; do
  xvfb-run -a dotnet test "$p" || status=1
done
exit $status
