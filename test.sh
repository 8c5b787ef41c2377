#!/usr/bin/env bash
# Builds every project of ZalleNor.sln and runs all tests under Mono in a virtual screen.
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all LANG=de_DE.UTF-8
# HKLM (the tests' Lexware installations) in a folder of this run: Mono reads the variable once, at its first registry use.
export MONO_REGISTRY_PATH="$(mktemp -d)"
dotnet build ZalleNor.sln -nologo -v q
runner="$(dotnet nuget locals global-packages -l | sed 's/^[^:]*: *//')/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe"
log="$(mktemp)"
set +e
timeout 1800 xvfb-run -a mono "$runner" tests/bin/Debug/net48/Tests.dll | tee "$log"
rc=${PIPESTATUS[0]}
set -e
sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\), Skipped: \([0-9]*\).*/\1 \2 \3 \4/p' "$log" | tail -1 |
  { read -r total errors failed skipped && echo "$((total - failed - errors - skipped)) passed, $((failed + errors)) failed, $skipped skipped"; }
exit "$rc"
