#!/usr/bin/env bash
# Builds every project of WordX.sln and runs every test assembly under Mono and Xvfb.
# Tests get their own HOME and machine registry, so the registry they touch is theirs.
set -u
cd "$(dirname "$0")"
dotnet build WordX.sln -c Release -nologo -v q || exit 1
runner="$HOME/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
scratch=$(mktemp -d)
passed=0; failed=0; status=0
for dll in 002_WordXUnifiedSetup/tests/bin/Release/net48/WordXUnifiedSetup.Tests.dll \
           001_WordX2/tests/bin/Release/net48/WordX2.Tests.dll; do
  mkdir -p "$scratch/home" "$scratch/machine"
  HOME="$scratch/home" MONO_REGISTRY_PATH="$scratch/machine" MONO_IOMAP=all \
    xvfb-run -a mono "$runner" "$dll" -noappdomain 2>&1 | tee "$scratch/out.txt"
  [ "${PIPESTATUS[0]}" = 0 ] || status=1
  line=$(grep -E "Total: [0-9]+" "$scratch/out.txt" | tail -1)
  [ -n "$line" ] || { line="Errors: 1"; status=1; }
  field() { grep -oE "$1: [0-9]+" <<<"$line" | grep -oE "[0-9]+" || echo 0; }
  total=$(field Total); err=$(field Errors); fail=$(field Failed); skip=$(field Skipped)
  passed=$((passed + total - fail - skip)); failed=$((failed + fail + err))
  rm -rf "$scratch/home" "$scratch/machine"
done
rm -rf "$scratch"
echo "$passed passed, $failed failed"
[ "$failed" = 0 ] && exit $status || exit 1
