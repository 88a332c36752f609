#!/usr/bin/env bash
# Builds each test project, runs its tests under Mono and Xvfb one after another, and prints "N passed, N failed, N skipped".
# One test project per line; its DLL is bin/Debug/net48/<project file name>.dll.
# -noappdomain: unloading a test AppDomain under Mono can abort its timer thread mid-sort, and the runner then stops or hangs.
TEST_PROJECTS=(
  evdaTixFramework/tests/evdaTixFramework.Tests.vbproj
  GrooveWebServicesV12Helpers/tests/GrooveWebServicesV12Helpers.Tests.csproj
  GrooveSearch/tests/GrooveSearch.Tests.vbproj
)
cd "$(dirname "$0")"
export MONO_IOMAP=all
nuget=$(dotnet nuget locals global-packages --list | sed 's/^global-packages: *//')
runner="${nuget%/}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
passed=0 failed=0 skipped=0 status=0
for proj in "${TEST_PROJECTS[@]}"; do
  name=$(basename "$proj"); name=${name%.*}
  if ! dotnet build "$proj" -nologo -v q; then echo "BUILD FAILED: $proj"; status=1; continue; fi
  dll="$(dirname "$proj")/bin/Debug/net48/$name.dll"
  out=$(timeout 1200 xvfb-run -a -s "-screen 0 1280x1024x24" mono "$runner" "$dll" -parallel none -noappdomain 2>&1) || status=1
  echo "$out"
  line=$(grep -oE 'Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+, Skipped: [0-9]+' <<<"$out" | tail -1)
  if [ -z "$line" ]; then echo "NO SUMMARY: $dll"; status=1; continue; fi
  read -r t e f s <<<"$(tr -dc '0-9 ,' <<<"$line" | tr ',' ' ')"
  passed=$((passed + t - f - s)); failed=$((failed + e + f)); skipped=$((skipped + s))
done
echo "$passed passed, $failed failed, $skipped skipped"
[ "$status" -eq 0 ] && [ "$failed" -eq 0 ]
