#!/usr/bin/env bash
# Builds the add-in and its tests, then runs the tests under Mono with a fresh HOME, so that
# settings, the trial counter's registry values and the folder cache start empty, and in English.
set -e
cd "$(dirname "$0")/.."
dotnet build tests/OutlookFolderSearch.Tests.vbproj -nologo -v q
packages=$(dotnet nuget locals global-packages --list | sed -n 's/^global-packages: //p')
runner=${packages%/}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe
HOME=$(mktemp -d) LANG=C.UTF-8 MONO_IOMAP=all xvfb-run -a mono "$runner" tests/bin/Debug/net48/OutlookFolderSearch.Tests.dll "$@"
