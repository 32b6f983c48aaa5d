#!/bin/bash
# Installs what is missing, builds every part, starts PostgreSQL and the stand-ins, runs every test.
set -e
cd "$(dirname "$0")"
bash services.sh
dotnet build BackOffice.sln
dotnet test tests/Tests.vbproj --no-build
