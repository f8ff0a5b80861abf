#!/usr/bin/env bash
# Builds every part into bin/ and runs the tests under Mono on a virtual display.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build FileBarricader2007.slnx -nologo -v q
packages=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')
cp -u "$packages"/xunit.runner.console/2.9.3/tools/net48/* bin/
# The tests' HKEY_CURRENT_USER is a registry of their own.
export HOME=$(mktemp -d) MONO_IOMAP=all
set +e
xvfb-run -a mono bin/xunit.console.exe bin/FileBarricader2007.Tests.dll -noappdomain -parallel none | tee "$HOME/out.txt"
status=${PIPESTATUS[0]}
set -e
# Total, errors and failed from the runner's summary line.
set -- $(grep -o 'Total: [0-9]*, Errors: [0-9]*, Failed: [0-9]*' "$HOME/out.txt" | tail -1 | grep -o '[0-9]*')
failed=$((${2:-0} + ${3:-0}))
echo "tests: $((${1:-0} - failed)) passed, $failed failed"
exit "$status"
