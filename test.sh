#!/usr/bin/env bash
# Builds and starts the site (start.sh), then runs the tests in tests/ against it.
set -euo pipefail
root=$(cd "$(dirname "$0")" && pwd)
bash "$root/start.sh"
dotnet test "$root/tests/Tests.vbproj" -nologo
