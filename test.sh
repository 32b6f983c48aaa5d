#!/bin/bash
# Installs what is missing, builds every part, starts PostgreSQL, the stand-ins and the web host,
# and runs every test.
set -e
cd "$(dirname "$0")"
bash services.sh
dotnet build BackOffice.sln
bash webhost.sh
dotnet test tests/Tests.vbproj --no-build
dotnet test CaptchaWeb/tests/CaptchaWebTests.csproj --no-build
