#!/usr/bin/env bash
# Builds both parts and runs every test project under Mono inside Xvfb.
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
dotnet build All.sln -c Release -v q -nologo
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
status=0
for dll in Renvaren.Controls.CompactChart/tests/bin/Release/net48/CompactChart.Tests.dll \
           EVBEFEN/tests/bin/Release/net48/EVBEFEN.Tests.dll; do
  xvfb-run -a mono "$runner" "$dll" -noappdomain -parallel none -noshadow | tee -a /tmp/xunit-$$.log || status=1
done
awk '/Total: /{gsub(",","");for(i=1;i<=NF;i++){if($i=="Total:")t+=$(i+1);if($i=="Failed:")f+=$(i+1)}} END{print (t-f)" passed, "f" failed"}' /tmp/xunit-$$.log
rm -f /tmp/xunit-$$.log
exit $status
