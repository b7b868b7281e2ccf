#!/usr/bin/env bash
# Builds the plug-in, the stand-ins, the host and the tests, then runs the tests under Mono and Xvfb.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build tests/MelleRia.Tests.vbproj -v q -nologo
packages=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')
export MONO_IOMAP=all XDG_CONFIG_HOME="$PWD/tests/bin/config"
rm -rf tests/bin/config
rc=0
xvfb-run -a mono "$packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" \
  tests/bin/Debug/net48/MelleRia.Tests.dll -noshadow -parallel none -xml tests/bin/results.xml || rc=$?
python3 - <<'PY'
import xml.etree.ElementTree as E
a = E.parse('tests/bin/results.xml').getroot().find('assembly')
print(f"{int(a.get('passed'))} passed, {int(a.get('failed')) + int(a.get('errors', 0))} failed, {a.get('skipped')} skipped")
PY
exit $rc
