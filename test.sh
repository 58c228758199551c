#!/bin/bash
# Builds everything and runs all tests under Xvfb.
set -e
cd "$(dirname "$0")"
dotnet build ChatClient.slnx
export MONO_IOMAP=all
xvfb-run -a dotnet test ChatClient.slnx --no-build
