#!/usr/bin/env bash
# The one test command: builds both parts, starts FreeRADIUS, PostgreSQL with the SQL Server stand-in and the site
# on 127.0.0.1, runs all tests of both parts, then stops the servers.
set -e
cd "$(dirname "$0")/.."
bash scripts/build.sh
trap 'bash scripts/site.sh stop; bash scripts/db.sh stop; bash scripts/radius.sh stop' EXIT
bash scripts/radius.sh
bash scripts/db.sh
bash scripts/site.sh
runner=${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net452/xunit.console.exe
status=0
xvfb-run -a mono "$runner" 001_RADIUSLoadTest/tests/bin/Debug/net48/RADIUSLoadTest.Tests.dll || status=1
mono "$runner" 002_brivalin/tests/bin/Debug/net48/Brivalin.Tests.dll || status=1
exit $status
