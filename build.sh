#!/bin/bash
# Installs what the build and the tests need (Debian packages), builds every part named in
# build.proj, starts the database stand-in and runs the tests under Mono and Xvfb.
# Ends with the line "N passed, N failed"; exits non-zero when the build or a test fails.
set -e
cd "$(dirname "$0")"
need=""
for p in mono-complete xvfb xauth openbox libx11-dev postgresql python3-pyftpdlib cups printer-driver-cups-pdf fonts-liberation2; do
  dpkg -s "$p" >/dev/null 2>&1 || need="$need $p"
done
if [ -n "$need" ]; then
  apt-get update -q
  DEBIAN_FRONTEND=noninteractive apt-get install -y -q $need
fi
# The machine's fonts (fonts/60-garmerex-arial.conf): a family named Arial, which the report designers
# choose, and Liberation Sans first for sans-serif, which the forms are laid out in.
cmp -s fonts/60-garmerex-arial.conf /etc/fonts/conf.d/60-garmerex-arial.conf || { cp fonts/60-garmerex-arial.conf /etc/fonts/conf.d/; fc-cache -f; }
dotnet build build.proj -m -nologo -clp:ErrorsOnly
dotnet build tests/GARMEREX.Tests.vbproj -nologo -clp:ErrorsOnly
if [ -x stubs/SqlServer/start.sh ]; then stubs/SqlServer/start.sh; fi
bash stubs/Printer/start.sh
export MONO_IOMAP=all
# The tests keep their settings in a registry of their own, apart from the machine's (start.sh
# registers the handicap program stand-in there, which tests of "no handicap program" must not see).
export MONO_REGISTRY_PATH="${MONO_REGISTRY_PATH:-$(mktemp -d)}"
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/nunit.consolerunner/3.16.3/tools/nunit3-console.exe"
rm -f tests/bin/TestResult.xml
rc=0
xvfb-run -a mono "$runner" tests/bin/GARMEREX.Tests.dll --noheader --result=tests/bin/TestResult.xml || rc=$?
passed=$(grep -o '<test-run [^>]*' tests/bin/TestResult.xml | grep -o ' passed="[0-9]*"' | grep -o '[0-9]*')
failed=$(grep -o '<test-run [^>]*' tests/bin/TestResult.xml | grep -o ' failed="[0-9]*"' | grep -o '[0-9]*')
echo "${passed:-0} passed, ${failed:-0} failed"
exit $rc
