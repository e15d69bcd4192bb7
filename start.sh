#!/bin/sh
# Starts PersonWork: builds it if needed, creates the databases from data/*.sql if missing, and runs
# the program with the user code given, if any, as its first argument.
set -e
cd "$(dirname "$0")"
[ -f 003_PersonWorkExec/src/bin/Debug/PersonWorkExec.exe ] || dotnet build PersonWork.sln
sh data/create-db.sh
cd 003_PersonWorkExec/src/bin/Debug
export MONO_IOMAP=all LANG=ja_JP.UTF-8
if [ -n "$DISPLAY" ]; then
    exec mono PersonWorkExec.exe "$@"
else
    exec xvfb-run -a -s "-screen 0 1600x1000x24" mono PersonWorkExec.exe "$@"
fi
