#!/usr/bin/env bash
# Starts the Pacer Performance System under Mono (build it first, see README.md). PUBLIC is the
# public folder whose Documents\Pacer Performance System holds the settings, programs and data;
# it is filled from src/PublicDocuments the first time.
set -euo pipefail
here="$(cd "$(dirname "$0")" && pwd)"
export PUBLIC="${PUBLIC:-$here/.public}"
docs="$PUBLIC/Documents/Pacer Performance System"
if [ ! -e "$docs/PPSConfig.ini" ]; then
  mkdir -p "$docs"
  cp -r "$here/src/PublicDocuments/Pacer Performance System/." "$docs/"
  # A full data folder path, as Windows' file dialogs give (Mono's give a relative folder's files relative names).
  sed -i "/^\[Files and Folders\]/a datafolder=$docs/DataFolder" "$docs/PPSConfig.ini"
fi
mkdir -p "$docs/DataFolder"
export MONO_IOMAP=all PATH="$here/stubs/desktop:$PATH"
cd "$docs"
exec mono "$here/src/bin/Debug/PacerPerformanceSystem.exe" "$@"
