#!/usr/bin/env bash
# Builds the whole solution and runs every test project under Mono (forms need a display: Xvfb when
# there is none). Ends with the plain line "N passed, N failed"; exits non-zero on a build or test failure.
set -u
cd "$(dirname "$0")"
export MONO_IOMAP=all
# Mono starts with one thread-pool worker per core; on two cores the first web request can deadlock in
# its ServicePointScheduler while the other workers are blocked reading the stand-ins' output.
export MONO_THREADS_PER_CPU=8
stubs/registry-seed.sh || exit 1
dotnet build Soldarix.sln -nologo -v q -clp:ErrorsOnly || exit 1
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
xvfb=()
[ -z "${DISPLAY:-}" ] && command -v xvfb-run >/dev/null && xvfb=(xvfb-run -a -s "-screen 0 1024x768x24")
passed=0; failed=0; rc=0
for dll in tests/CSharpTests/bin/Debug/CSharpTests.dll tests/VBTests/bin/Debug/VBTests.dll; do
  [ -f "$dll" ] || continue
  out=$(mktemp)
  "${xvfb[@]}" mono "$runner" "$dll" -noshadow -parallel none -xml "$out.xml" 2>&1 | tee "$out"
  [ "${PIPESTATUS[0]}" -eq 0 ] || rc=1
  p=$(grep -o 'passed="[0-9]*"' "$out.xml" | head -1 | tr -dc 0-9); f=$(grep -o 'failed="[0-9]*"' "$out.xml" | head -1 | tr -dc 0-9)
  [ -n "$p" ] || { rc=1; p=0; f=1; }
  passed=$((passed + p)); failed=$((failed + f))
  rm -f "$out" "$out.xml"
done
echo "$passed passed, $failed failed"
[ "$failed" -eq 0 ] && [ "$rc" -eq 0 ]
