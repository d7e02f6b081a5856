#!/bin/bash
# Installs what is missing, starts MariaDB, builds the program and its tests and runs the tests.
source "$(dirname "$0")/setup.sh"
dotnet build tests/AppTests.vbproj -nologo -clp:ErrorsOnly
mono ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe tests/bin/Debug/net48/AppTests.dll -parallel none -noappdomain
