#!/usr/bin/env bash
# Builds every part, stand-in and test, then runs all tests under Mono (in Xvfb when no display is
# set) with a temporary home and machine registry, so the registry and data folders they touch are
# not the real ones, with MONO_IOMAP=all, so the libraries' Windows paths ("Log\") map to folders,
# and with windir set as Windows sets it, which GaltaRel's NoWinFold reads.
# Ends with "N passed, N failed" and exits non-zero on any failure.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build All.slnx -nologo -v q
for source in stubs/native/*.c; do
  name=$(basename "$source" .c)
  gcc -shared -fPIC -O2 -Wall -Wno-format-truncation $(pkg-config --cflags mono-2) -o "bin/lib$name.so" "$source"
done
cp stubs/native/*.dll.config bin/
runner=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')xunit.runner.console/2.9.3/tools/net472/xunit.console.exe
home=$(mktemp -d)
run=(mono "$runner" bin/Tests.dll -noappdomain -parallel none -xml "$home/results.xml")
if [ -z "${DISPLAY:-}" ]; then run=(xvfb-run -a "${run[@]}"); fi
HOME="$home" MONO_REGISTRY_PATH="$home/registry" MONO_IOMAP=all windir='C:\Windows' "${run[@]}" || true
passed=$(grep -o 'passed="[0-9]*"' "$home/results.xml" | head -1 | tr -dc 0-9)
failed=$(grep -o 'failed="[0-9]*"' "$home/results.xml" | head -1 | tr -dc 0-9)
errors=$(grep -o 'errors="[0-9]*"' "$home/results.xml" | head -1 | tr -dc 0-9)
echo "$passed passed, $((failed + errors)) failed"
[ "$((failed + errors))" -eq 0 ] && [ "$passed" -gt 0 ]
