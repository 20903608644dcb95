#!/usr/bin/env bash
# Builds soldaRia and runs its tests on a Debian machine: installs what is missing (Mono, Xvfb, MariaDB,
# CUPS with cups-pdf, Korean fonts, poppler, gcc, libzint), starts MariaDB and CUPS with the PDF queue,
# loads db/schema.sql, builds the solution and runs the xunit tests under Xvfb.
set -euo pipefail
cd "$(dirname "$0")"
bash ./setup.sh
dotnet build soldaRia.slnx -nodeReuse:false -v q -clp:ErrorsOnly
xvfb-run -a dotnet test tests/soldaRia.Tests.vbproj --no-build -v q "$@"
