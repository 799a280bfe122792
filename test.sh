#!/bin/bash
# Builds every part, the example and the Windows DLL stand-in, then runs all tests under mono on
# a private Xvfb display, one test agent at a time (agents run side by side under mono at times
# lose an assembly's results in transit).
set -eu
cd "$(dirname "$0")"
make -s -C stubs/win32 OUT="$PWD/stubs/win32/bin"
for project in 001_FileSplitter/tests/FileSplitter.Tests.vbproj 002_MintUI/tests/MintUI.Tests.vbproj \
               002_MintUI/example/MintExample.vbproj 003_CoffeeWpf/tests/CoffeeWpf.Tests.csproj; do
    dotnet build -c Release -nologo -v q "$project"
done
export LD_LIBRARY_PATH="$PWD/stubs/win32/bin" MONO_IOMAP=all
xvfb-run -a -s "-screen 0 1024x768x24" mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/nunit.consolerunner/3.16.3/tools/nunit3-console.exe" \
    --agents=1 --noresult 001_FileSplitter/tests/bin/Release/net48/FileSplitter.Tests.dll \
    002_MintUI/tests/bin/Release/net48/MintUI.Tests.dll 003_CoffeeWpf/tests/bin/Release/net48/CoffeeWpf.Tests.dll | tee test.log
sed -n 's/.*Test Count: [0-9]*, Passed: \([0-9]*\), Failed: \([0-9]*\).*/\1 passed, \2 failed/p' test.log
grep -q "Overall result: Passed" test.log
