#!/usr/bin/env bash
# Installs what is missing (Mono, Xvfb, a window manager and compositor for the start commands), builds every part, the stand-ins and the tests, and runs the tests.
set -euo pipefail
cd "$(dirname "$0")"
if ! command -v mono >/dev/null || ! command -v xvfb-run >/dev/null || ! command -v openbox >/dev/null || ! command -v xcompmgr >/dev/null; then
  apt-get update -qq
  DEBIAN_FRONTEND=noninteractive apt-get install -y -qq mono-complete xvfb openbox xcompmgr >/dev/null
fi
dotnet build ExcelRT.slnx -nologo -v:q
# The xunit console runner sits beside the programs, so Application.StartupPath is their folder.
cp -n "$HOME"/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/* bin/
mkdir -p "$HOME/.mono/registry/CurrentUser/console"   # Windows always has HKCU\Console
export MONO_IOMAP=all
cd bin
set +e
xvfb-run -a -s "-screen 0 1280x1024x24" mono xunit.console.exe ExcelRT.Tests.dll -noshadow -parallel none -xml ../tests/results.xml 2>&1 | tee ../tests/test-output.txt
rc=${PIPESTATUS[0]}
set -e
line=$(grep -E "Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+" ../tests/test-output.txt | tail -1 || true)
if [ -z "$line" ]; then echo "the test runner ended without a summary"; exit 1; fi
total=$(sed -E 's/.*Total: ([0-9]+).*/\1/' <<<"$line"); errors=$(sed -E 's/.*Errors: ([0-9]+).*/\1/' <<<"$line")
failed=$(sed -E 's/.*Failed: ([0-9]+).*/\1/' <<<"$line"); skipped=$(sed -E 's/.*Skipped: ([0-9]+).*/\1/' <<<"$line")
echo "$((total - failed - skipped)) passed, $((failed + errors)) failed, $skipped skipped"
exit $rc
