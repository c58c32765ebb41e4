#!/usr/bin/env bash
# Installs what the project needs on Debian 12, as root: Mono with its ASP.NET FastCGI server,
# PostgreSQL and nginx from Debian's packages, the page's jQuery from npm and the NuGet packages.
set -euo pipefail
cd "$(dirname "$0")/.."
if ! command -v curl > /dev/null || ! command -v mono > /dev/null || ! command -v fastcgi-mono-server4 > /dev/null || ! command -v nginx > /dev/null || ! ls /usr/lib/postgresql/*/bin/initdb > /dev/null 2>&1; then
  apt-get update -qq
  DEBIAN_FRONTEND=noninteractive apt-get install -y -qq curl mono-devel mono-fastcgi-server4 nginx-light postgresql > /dev/null
fi
if [ -f src/package.json ]; then (cd src && npm install --no-audit --no-fund --silent); fi
dotnet restore src/App.vbproj > /dev/null
dotnet restore tests/App.Tests/App.Tests.vbproj > /dev/null
