#!/usr/bin/env bash
# Costruisce il programma e i test, poi li esegue sotto Mono e Xvfb
set -e
cd "$(dirname "$0")"
dotnet build DrataRex.Tests.vbproj -nologo -v q
export MONO_IOMAP=all
xvfb-run -a mono ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe ../app/t/prog/bin/DrataRex.Tests.dll -noshadow "$@"
