#!/usr/bin/env bash
# Builds the page, makes the test database cas_test from src/App_Data/schema.sql on the project's
# own PostgreSQL (started when none is running), starts the host and runs the tests.
set -euo pipefail
cd "$(dirname "$0")/.."
export MONO_IOMAP=all
bash scripts/db.sh cas_test
export CAS_CONNECTION="Host=127.0.0.1;Port=5433;Database=cas_test;Username=postgres"
dotnet build src/App.vbproj -nologo -v q
if [ -f scripts/start.sh ]; then bash scripts/start.sh; fi
dotnet test tests/App.Tests/App.Tests.vbproj -nologo
