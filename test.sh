#!/usr/bin/env bash
# Starts the site through start.sh on a fresh database holding tests/data.sql, runs the tests,
# stops the site and exits with the tests' exit code.
cd "$(dirname "$0")"
FRESH_DATA=tests/data.sql ./start.sh &
site=$!
until (exec 3<>/dev/tcp/127.0.0.1/8080 && exec 4<>/dev/tcp/127.0.0.1/9000) 2>/dev/null; do
    kill -0 $site 2>/dev/null || exit 1
    sleep 1
done
dotnet test tests
status=$?
kill $site
wait $site
exit $status
