#!/usr/bin/env bash
# Starts one of the programs here under Mono, against the broker stand-in on this machine:
#   ./start.sh server                      the broker stand-in alone (web 8780, feed 8781)
#   ./start.sh main -O SATS USER01         Excel RealTime
#   ./start.sh launcher -O SATS USER01     the launcher (update check, then Excel RealTime)
#   ./start.sh close                       the launcher's list of running copies to close
#   ./start.sh uninstall                   the uninstaller (Windows Installer's stand-in on PATH)
# Run ./test.sh once first (it installs Mono, Xvfb, openbox and xcompmgr, and builds).
set -euo pipefail
cd "$(dirname "$0")"
WEB_PORT=${WEB_PORT:-8780}; FEED_PORT=${FEED_PORT:-8781}
export MONO_IOMAP=all
# The launcher starts "<folder>\Excel RealTime.exe": Mono takes the part before the backslash for the
# program's folder, so its libraries are also looked for in bin/.
export MONO_PATH="$PWD/bin"
export EXCELRT_GUIDANCE="http://127.0.0.1:$WEB_PORT/ats/ddeip.asp"   # the guidance page: the stand-in
mkdir -p "$HOME/.mono/registry/CurrentUser/console"                   # Windows always has HKCU\Console
# The stand-in reads stubs/BrokerServer/data, so edits there take effect without a rebuild.
server=("$PWD/stubs/BrokerServer/bin/Debug/net48/BrokerServer.exe" "$WEB_PORT" "$FEED_PORT" "$PWD/stubs/BrokerServer/data")
serve() { curl -s -o /dev/null "$EXCELRT_GUIDANCE" || { mono "${server[@]}" & sleep 2; }; }
# Without a display, the windows open on Xvfb display :42 (kept for later starts; screenshots:
# DISPLAY=:42 import -window root shot.png), with a window manager, which activates the forms (the
# launcher starts its job on activation).
if [ -z "${DISPLAY:-}" ]; then
  export DISPLAY=:42
  if ! kill -0 "$(cat /tmp/.X42-lock 2>/dev/null)" 2>/dev/null; then   # no X server of an earlier start left
    Xvfb :42 -screen 0 1280x1024x24 >/dev/null 2>&1 & sleep 1
    openbox >/dev/null 2>&1 &
    xcompmgr >/dev/null 2>&1 &   # window opacity (the login form is invisible at opacity 0)
  fi
fi
what=${1:-}; shift || true
case "$what" in
  server) exec mono "${server[@]}" ;;
  # Started from bin/, their install folder (as a shortcut does): the update files land there.
  main) serve; cd bin; mono "Excel RealTime.exe" "$@" ;;
  launcher) serve; cd bin; mono ExcelRT_Launcher.exe "$@" ;;
  close) mono bin/ExcelRT_Launcher.exe -close ;;
  uninstall) PATH="$PWD/stubs/msiexec:$PATH" mono bin/Uninstall.exe ;;
  *) sed -n '2,8p' "$0"; exit 2 ;;
esac
