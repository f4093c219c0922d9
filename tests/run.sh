#!/usr/bin/env bash
# Costruisce il programma e i test, poi li esegue sotto Mono e Xvfb
set -e
cd "$(dirname "$0")"
# TESTROOT: cartella di prova sotto app/ (t se non data), per prove in parallelo
T=${TESTROOT:-t}
dotnet build DrataRex.Tests.vbproj -nologo -v q -p:TestRoot=$T
# stand-in della centrale e shim della porta seriale (stubs/)
dotnet build ../stubs/panel/panel.vbproj -nologo -v q
mkdir -p ../stubs/serial/bin && gcc -shared -fPIC -O2 -o ../stubs/serial/bin/libttyshim.so ../stubs/serial/ttyshim.c -ldl
export MONO_IOMAP=all
LD_PRELOAD=$PWD/../stubs/serial/bin/libttyshim.so xvfb-run -a mono ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe ../app/$T/prog/bin/DrataRex.Tests.dll -noshadow "$@"
