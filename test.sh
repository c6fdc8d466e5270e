#!/usr/bin/env bash
# Builds every part and runs every test under Mono and Xvfb; prints "N passed, N failed, N skipped".
set -uo pipefail
cd "$(dirname "$0")"
dotnet build CU2023.sln -c Release -nologo -v q || exit 1
XUNIT="$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
RUN=$(mktemp -d)
mkdir -p "$RUN/home" "$RUN/temp"
# HOME holds the settings that the tests write (Mono keeps them under ~/.mono/registry).
HOME="$RUN/home" TEMP="$RUN/temp" MONO_IOMAP=all xvfb-run -a mono "$XUNIT" \
  001_CU2023/Tests/bin/Release/net48/CU2023.Tests.dll \
  002_DllStampaModelloDev/Tests/bin/Release/net48/DllStampaModelloDev.Tests.dll \
  003_RegistrazioneCU2023/Tests/bin/Release/net48/RegistrazioneCU2023.Tests.dll \
  -xml "$RUN/results.xml"
rc=$?
awk -F'"' '/<assembly /{for(i=1;i<NF;i++){if($i~/ passed=$/)p+=$(i+1);if($i~/ failed=$/)f+=$(i+1);if($i~/ skipped=$/)s+=$(i+1)}} END{printf "%d passed, %d failed, %d skipped\n",p,f,s}' "$RUN/results.xml" 2>/dev/null || echo "0 passed, 1 failed"
exit $rc
