#!/usr/bin/env bash
# Installs what is missing, builds the stand-ins in stubs/ and every part that has a test project,
# runs all tests under Mono inside Xvfb and prints "N passed, N failed" as its last line.
set -u
cd "$(dirname "$0")"
root=$(pwd)

need=()
for p in mono-complete xvfb xauth dovecot-pop3d python3-aiosmtpd libsqlite3-0; do dpkg -s "$p" >/dev/null 2>&1 || need+=("$p"); done
if [ ${#need[@]} -gt 0 ]; then
  apt-get update -q >/dev/null && DEBIAN_FRONTEND=noninteractive apt-get install -y -q "${need[@]}" >/dev/null || { echo "install failed"; echo "0 passed, 1 failed"; exit 1; }
fi
export MONO_IOMAP=all

passed=0; failed=0
for proj in stubs/*/*.csproj */tests/*.csproj */tests/*.vbproj; do
  [ -f "$proj" ] || continue
  echo "== build $proj"
  if ! dotnet build "$proj" -nologo -v q -clp:ErrorsOnly; then failed=$((failed + 1)); fi
done

runner=$(ls -d "${NUGET_PACKAGES:-$HOME/.nuget/packages}"/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe 2>/dev/null | head -1)
results=$(mktemp -d)
for proj in */tests/*.csproj */tests/*.vbproj; do
  [ -f "$proj" ] || continue
  part=${proj%%/*}
  dll=$(dirname "$proj")/bin/Release/net48/$(basename "${proj%.*}").dll
  [ -f "$dll" ] || continue
  if [ -f "$part/tests/start-servers.sh" ]; then bash "$part/tests/start-servers.sh" || failed=$((failed + 1)); fi
  echo "== test $dll"
  # Every run starts from an empty home: settings and application data are created anew. Now and then
  # Mono can't open the new Xvfb's display and the run gives no results: it is then run once more.
  for attempt in 1 2; do
    home=$(mktemp -d)
    (cd "$(dirname "$dll")" && HOME=$home timeout 1500 xvfb-run -a -s "-screen 0 1280x1024x24" mono "$runner" "$root/$dll" -noshadow -nocolor -parallel none -xml "$results/$part.xml")
    [ -f "$results/$part.xml" ] && break
  done
  if [ -f "$results/$part.xml" ]; then
    read -r p f < <(python3 - "$results/$part.xml" <<'PY'
import sys, xml.etree.ElementTree as ET
a = ET.parse(sys.argv[1]).getroot().findall('assembly')
print(sum(int(x.get('passed', 0)) for x in a), sum(int(x.get('failed', 0)) + int(x.get('errors', 0)) for x in a))
PY
)
    passed=$((passed + p)); failed=$((failed + f))
  else
    echo "no results from $dll"; failed=$((failed + 1))
  fi
done
echo "$passed passed, $failed failed"
[ "$failed" -eq 0 ]
