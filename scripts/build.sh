#!/usr/bin/env bash
# Builds part 001 (program and tests) and part 002 (site into 002_brivalin/src/bin, and its tests).
set -e
cd "$(dirname "$0")/.."
for project in 001_RADIUSLoadTest/tests/RADIUSLoadTest.Tests.vbproj 002_brivalin/tests/Brivalin.Tests.csproj; do
    dotnet build "$project" -nologo -v q
done
