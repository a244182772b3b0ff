#!/usr/bin/env bash
# Installs what is missing (Mono, Xvfb, a window manager and compositor for the start commands, a
# Chinese font that fits the buttons' captions), builds every part, the stand-ins and the tests, and runs the tests.
set -euo pipefail
cd "$(dirname "$0")"
if ! command -v mono >/dev/null || ! command -v xvfb-run >/dev/null || ! command -v openbox >/dev/null || ! command -v xcompmgr >/dev/null \
  || [ -z "$(fc-list "WenQuanYi Zen Hei" 2>/dev/null)" ]; then
  apt-get update -qq
  DEBIAN_FRONTEND=noninteractive apt-get install -y -qq mono-complete xvfb openbox xcompmgr fonts-wqy-zenhei >/dev/null
fi
# The whole run shares one X display: an X server started and stopped for each class can still be
# going down when the next class's starts, and that class then finds no display.
[ -n "${EXCELRT_TEST_XVFB:-}" ] || EXCELRT_TEST_XVFB=1 exec xvfb-run -a -s "-screen 0 1280x1024x24" "$0" "$@"
dotnet build ExcelRT.slnx -nologo -v:q
# The xunit console runner sits beside the programs, so Application.StartupPath is their folder.
cp -n "$HOME"/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/* bin/
mkdir -p "$HOME/.mono/registry/CurrentUser/console"   # Windows always has HKCU\Console
export MONO_IOMAP=all
cd bin
set +e
# Each test class runs in a runner of its own: a fresh program state and broker stand-in.
classes=$(grep -l -E "<(Fact|Theory)" ../tests/ExcelRT.Tests/*.vb | xargs grep -h -o -E "^Public Class [A-Za-z0-9_]+" | awk '{print $3}')
passed=0; failed=0; skipped=0; rc=0
: > ../tests/test-output.txt
for c in $classes; do
  timeout 900 mono xunit.console.exe ExcelRT.Tests.dll -noshadow -parallel none \
    -class "ExcelRT.Tests.$c" > ../tests/test-output-class.txt 2>&1
  code=$?
  cat ../tests/test-output-class.txt >> ../tests/test-output.txt
  grep -E "\[FAIL\]|^\s+(-+ )?(Assert|System)\.|Total:" ../tests/test-output-class.txt | head -40
  line=$(grep -E "Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+" ../tests/test-output-class.txt | tail -1)
  if [ -z "$line" ]; then echo "$c: the test runner ended without a summary"; failed=$((failed + 1)); rc=1; continue; fi
  total=$(sed -E 's/.*Total: ([0-9]+).*/\1/' <<<"$line"); errors=$(sed -E 's/.*Errors: ([0-9]+).*/\1/' <<<"$line")
  f=$(sed -E 's/.*Failed: ([0-9]+).*/\1/' <<<"$line"); sk=$(sed -E 's/.*Skipped: ([0-9]+).*/\1/' <<<"$line")
  passed=$((passed + total - f - sk)); failed=$((failed + f + errors)); skipped=$((skipped + sk))
  [ $code -ne 0 ] && rc=1
done
# bin/ is left as the build left it: no settings, lists or logs of the tests for the next start.
rm -rf CONFIG DATA Log
echo "$passed passed, $failed failed, $skipped skipped"
exit $rc
