#!/usr/bin/env bash
# Builds the program, the stand-ins and the tests, then runs the tests under Mono on a virtual display.
# Extra arguments go to the NUnit console (e.g. --where "class == StartTests").
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build tests/DorraNex.Tests -nologo -v q -clp:ErrorsOnly
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/nunit.consolerunner/3.16.3/tools/nunit3-console.exe"
# A fresh home keeps the run's registry, settings and Desktop/BRIRIRO-700 folders apart from the user's.
HOME="$(mktemp -d)" MONO_IOMAP=all xvfb-run -a -s "-screen 0 1600x1000x24" \
  mono "$runner" tests/DorraNex.Tests/bin/Debug/net48/DorraNex.Tests.dll --inprocess --workers=0 --noresult "$@"
