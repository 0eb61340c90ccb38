#!/usr/bin/env bash
# Builds the tests with both programs and runs them under Mono inside Xvfb; ends with "N passed, N failed".
set -euo pipefail
cd "$(dirname "$0")"
dotnet build Tests.vbproj -v q -nologo
cd bin/Debug/net48
export MONO_IOMAP=all
# A home of its own: Mono's file dialog opens in the last folder kept in ~/.mono, which may be gone.
HOME="$(mktemp -d)" xvfb-run -a mono xunit.console.exe Tests.dll -parallel none -noappdomain "$@" | tee xunit.log
awk -F'[:,] *' '/Tests  Total:/ { print $2 - $4 - $6 - $8 " passed, " $4 + $6 " failed" }' xunit.log
