#!/usr/bin/env bash
# Builds the program and its tests, starts a local FTP server on 127.0.0.1 (the host server the
# tests talk to), runs the NUnit tests under Mono inside Xvfb, stops the server and prints
# "N passed, N failed". Run from the repository root: bash tests/run.sh
set -u
cd "$(dirname "$0")/.."
root=$(pwd)
dotnet build tests/ZALVERIA.Tests/ZALVERIA.Tests.vbproj -c Release -nologo -v q || exit 1

work=$(mktemp -d)
mkdir -p "$work/ftp" "$work/home"
export ZALVERIA_FTP_ROOT="$work/ftp" ZALVERIA_FTP_PORT=${ZALVERIA_FTP_PORT:-2121}
/usr/bin/python3 -m pyftpdlib -i 127.0.0.1 -p "$ZALVERIA_FTP_PORT" -w -d "$ZALVERIA_FTP_ROOT" -u zalveria -P zalveria >"$work/ftp.log" 2>&1 &
ftp_pid=$!
trap 'kill $ftp_pid 2>/dev/null; rm -rf "$work"' EXIT
sleep 1

runner=$(ls -d ~/.nuget/packages/nunit.consolerunner/3.16.3/tools/nunit3-console.exe)
(cd "$work" && HOME="$work/home" MONO_IOMAP=all timeout 1500 xvfb-run -a mono "$runner" --noheader --inprocess --workers=1 \
    --result="$work/result.xml" "$root/tests/ZALVERIA.Tests/bin/Release/net48/ZALVERIA.Tests.dll" "$@")
rc=$?
if [ -f "$work/result.xml" ]; then
    python3 - "$work/result.xml" <<'PY'
import sys, xml.etree.ElementTree as ET
r = ET.parse(sys.argv[1]).getroot()
print(f"{r.get('passed')} passed, {r.get('failed')} failed, {r.get('skipped')} skipped")
PY
fi
exit $rc
