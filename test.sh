#!/usr/bin/env bash
cd "$(dirname "$0")"
dotnet build tests/Tests.vbproj || exit 1
export PORT=8090 SITE=$(mktemp -d)
cp -r src/. $SITE && mkdir -p $SITE/App_Data
bash start.sh & server=$!
until curl -sfo /dev/null localhost:$PORT/default.aspx; do kill -0 $server || exit 1; sleep 1; done
mono ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe tests/bin/Tests.dll
result=$?
kill $server
exit $result
