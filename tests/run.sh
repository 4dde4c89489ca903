#!/usr/bin/env bash
# Builds everything and runs the tests under Mono and Xvfb against a throwaway MariaDB.
# Ends with the line "N passed, N failed"; exits non-zero when a test fails.
set -eo pipefail
top=$(cd "$(dirname "$0")/.." && pwd)
cd "$top"
dotnet build TALLETO.slnx -c Release -nologo -v q
if [ -z "$TALLETO_TEST_ODBC" ]; then
  TALLETO_TEST_ODBC=$(001_TALLETO/db/startdb.sh /tmp/talleto-test-db 3307 | tail -n 1)
fi
export TALLETO_TEST_ODBC MONO_IOMAP=all XDG_CONFIG_HOME=$(mktemp -d)
bin=tests/TALLETO.Tests/bin/Release/net48
runner=$(ls -d "${NUGET_PACKAGES:-$HOME/.nuget/packages}"/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
xml=$(mktemp)
set +e
timeout 2400 xvfb-run -a -s '-screen 0 1280x1024x24 -nolisten tcp' mono "$runner" "$bin/TALLETO.Tests.exe" -parallel none -noshadow -xml "$xml" "$@"
rc=$?
set -e
python3 - "$xml" <<'PY'
import sys, xml.etree.ElementTree as ET
try:
    a = ET.parse(sys.argv[1]).getroot().find('assembly')
    total, failed, skipped, errors = (int(a.get(k, 0)) for k in ('total', 'failed', 'skipped', 'errors'))
except Exception:
    total = failed = skipped = errors = 0
    failed = 1
print(f"{total - failed - skipped} passed, {failed + errors} failed" + (f", {skipped} skipped" if skipped else ""))
PY
exit $rc
