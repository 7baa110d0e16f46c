#!/bin/bash
# Builds every part of the program (ERP.sln) and the tests, then runs the tests under Mono and Xvfb.
set -o pipefail
cd "$(dirname "$0")"
rm -f build/tests/summary.txt
# no build server outlives the build
export MSBUILDDISABLENODEREUSE=1 DOTNET_CLI_USE_MSBUILD_SERVER=0 UseSharedCompilation=false
dotnet build ERP.sln -nologo -v q -clp:ErrorsOnly || exit 1
dotnet build tests/Tests.vbproj -nologo -v q -clp:ErrorsOnly || exit 1
# the runner sits beside the tests, so files the program keeps beside itself (LoginSetting, Data) stay in build/tests
cp ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/*.{exe,dll,config} build/tests/
runner=build/tests/xunit.console.exe
export MONO_IOMAP=all
# the PDF printer that printing needs (install.sh)
pgrep -x cupsd >/dev/null || { cupsd && sleep 1 && cupsd_started=$(pgrep -x cupsd); }
lpstat -p PDF >/dev/null 2>&1 || { lpadmin -p PDF -v cups-pdf:/ -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd -E && lpadmin -d PDF; } 2>/dev/null
# a home of their own, so that what Mono's file dialogs remember for a person (~/.mono, a folder since gone,
# say) doesn't reach the tests; each test's start and end are printed, and a run that hangs is ended
rm -rf build/tests/home && mkdir -p build/tests/home
HOME=$PWD/build/tests/home timeout -k 30 1800 xvfb-run -a mono "$runner" build/tests/Tests.dll -noshadow -verbose -xml build/tests/result.xml > build/tests/out.txt 2>&1
rc=$?
# a cupsd started here ends with the run
[ -n "$cupsd_started" ] && kill $cupsd_started
cat build/tests/out.txt
total=$(grep -o 'total="[0-9]*"' build/tests/result.xml | head -1 | grep -o '[0-9]*')
failed=$(grep -o 'failed="[0-9]*"' build/tests/result.xml | head -1 | grep -o '[0-9]*')
skipped=$(grep -o 'skipped="[0-9]*"' build/tests/result.xml | head -1 | grep -o '[0-9]*')
echo "${total:-0} total"
echo "$(( ${total:-0} - ${failed:-0} - ${skipped:-0} )) passed, ${failed:-0} failed" | tee build/tests/summary.txt
exit $rc
