#!/usr/bin/env bash
# Installs, builds and starts everything (scripts/start.sh), then runs the tests against the site.
set -euo pipefail
ROOT=$(cd "$(dirname "$0")/.." && pwd)
bash "$ROOT/scripts/start.sh"
dotnet test "$ROOT/tests/Tests.vbproj"
