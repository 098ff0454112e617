#!/usr/bin/env bash
# Starts the menu, or with a PG_ID that one program, under Mono, as the seeded company, user and terminal.
#   ./run.sh          the menu (FkHb_Menu.exe)
#   ./run.sh D11      FkHb_D11.exe "KaiCd InpMan Tanmatu TanmatuName" as the menu starts it
set -euo pipefail
cd "$(dirname "$0")"
KAISYA_CD=${KAISYA_CD:-0001}
INPMAN=${INPMAN:-0001}
TANMATU=${TANMATU:-PC01}
TANMATU_NAME=${TANMATU_NAME:-$(hostname)}
command -v mono >/dev/null || { apt-get update && DEBIAN_FRONTEND=noninteractive apt-get install -y mono-complete; }
bash db/setup.sh
dotnet build MiteRio.sln -nologo -v q
export MONO_IOMAP=all FONTCONFIG_FILE="$PWD/fonts.conf"
exe=bin/FkHb_${1:-Menu}.exe
[ -f "$exe" ] || { echo "$exe is not built"; exit 1; }
cd bin
# The SMTP server the seeded settings name (localhost:2525): its stand-in, unless one already listens.
(exec 3<>/dev/tcp/127.0.0.1/2525) 2>/dev/null || (mono SmtpStandIn.exe >/dev/null 2>&1 &)
exec mono "FkHb_${1:-Menu}.exe" "$KAISYA_CD" "$INPMAN" "$TANMATU" "$TANMATU_NAME" "${@:2}"
