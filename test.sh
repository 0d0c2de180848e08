#!/usr/bin/env bash
# Builds every project of the solution, then runs every test assembly under Mono inside Xvfb.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build VelroVio.slnx -nologo -clp:ErrorsOnly
packages=$(dotnet nuget locals global-packages --list | sed 's/^global-packages: *//')
export MONO_IOMAP=all
# The program keeps its registry and company files under HOME: the tests get a fresh one.
test_home=$(mktemp -d)
trap 'rm -rf "$test_home"' EXIT
HOME="$test_home" timeout 1800 xvfb-run -a -s "-screen 0 1280x1024x24" mono "$packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe" tests/bin/*.Tests.dll "$@"
