#!/usr/bin/env bash
# The test command: builds both parts and the tests, starts the stand-ins on a scratch copy of
# stubs/www, and runs all tests under Xvfb.
set -e
cd "$(dirname "$0")/.."
scratch=$(mktemp -d)
cp -r stubs/www "$scratch/www"
export MONO_IOMAP=all SIGGEN_WWW=$scratch/www WEB_LOG=$scratch/web.log FTP_ROOT=$scratch/ftp
trap 'pkill -f stubs/web.py; pkill -f stubs/ftp.py' EXIT
bash stubs/start.sh "$SIGGEN_WWW"
dotnet build -m:1 tests/Tests.vbproj
xvfb-run -a -s "-screen 0 1280x1024x24 -noreset" dotnet test --no-build tests/Tests.vbproj "$@"
