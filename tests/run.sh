#!/usr/bin/env bash
# Baut Programm, Dienst-Stand-in und Tests und führt alle Tests unter Mono und Xvfb aus.
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build stubs/RENBEDORPruefService/RENBEDORPruefService.vbproj -nologo -v q -clp:ErrorsOnly
dotnet build tests/LorriFen.Tests/LorriFen.Tests.vbproj -nologo -v q -clp:ErrorsOnly
RUNNER=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe)
export MONO_IOMAP=all
# Eigenes HOME: Monos gemerkte Dateidialog-Einstellungen (~/.mono) des Benutzers gelten nicht im Testlauf
HOME=$(mktemp -d) xvfb-run -a -s "-screen 0 1280x1024x24" mono "$RUNNER" tests/LorriFen.Tests/bin/Debug/net48/LorriFen.Tests.dll -noshadow -parallel none -xml tests/TestResults.xml "$@"
