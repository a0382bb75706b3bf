#!/usr/bin/env bash
# Builds all four parts and runs every test under Mono, on a virtual X display with a window
# manager (Mono raises a form's Activated event only under one).
# A test that hangs for 5 minutes ends the run, and vstest names it.
cd "$(dirname "$0")"
export MONO_IOMAP=all
exec xvfb-run -a -s "-screen 0 1280x1024x24" bash -c 'openbox >/dev/null 2>&1 & dotnet test --blame-hang-timeout 5m --blame-hang-dump-type none "$@"' run-tests "$@"
