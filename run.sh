#!/usr/bin/env bash
# Starts a program of the repository: ./run.sh <Part> [args]
# Builds it if needed, then runs its exe under Mono from its output folder.
set -euo pipefail
root=$(cd "$(dirname "$0")" && pwd)
part=${1:?usage: ./run.sh <Part> [args]}
shift
shopt -s nullglob
projs=("$root"/0*/"$part".csproj "$root"/0*/src/"$part".vbproj "$root"/0*/example/"$part".csproj)
proj=${projs[0]:-}
[ -n "$proj" ] || { echo "no project named $part" >&2; exit 2; }
dotnet build "$proj" -nologo -v q -clp:NoSummary >&2
out=$(dirname "$proj")/bin/Debug/net48
export MONO_IOMAP=${MONO_IOMAP-all}
export PATH="$root/stubs/bin:$PATH"
cd "${RUN_DIR:-$out}"
exec mono "$out/$part.exe" "$@"
