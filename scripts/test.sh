#!/usr/bin/env bash
# Test command: installs, builds, starts the services, then runs each test in a process of its own
# (the program's default forms are per thread, and its files go to the working folder) and ends
# with "N passed, N failed".
source "$(dirname "$0")/env.sh"
mariadb --socket="$SOCKET" -e "CREATE USER IF NOT EXISTS 'gbf-test'@'%' IDENTIFIED BY 'gbf-test';
  GRANT ALL ON gbf_data.* TO 'gbf-test'@'%'"
dotnet build "$ROOT/tests/WindowsAppgbf.Tests/WindowsAppgbf.Tests.vbproj" -nologo -v q
runner=${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe
tests=$ROOT/tests/WindowsAppgbf.Tests

passed=0 failed=0
for name in $(grep -h -A1 '<Fact' "$tests"/*.vb | grep -oP 'Sub \K\w+'); do
  if timeout 300 mono "$runner" "$tests/bin/Debug/net48/WindowsAppgbf.Tests.dll" -noshadow -nologo -appdomains denied \
       -method "*.$name" >"$RUN/test.log" 2>&1 && grep -q "Total: 1, Errors: 0, Failed: 0" "$RUN/test.log"; then
    passed=$((passed + 1)); echo "PASS $name"
  else
    failed=$((failed + 1)); echo "FAIL $name"; grep -v "Gtk-WARNING\|fallback 'C' locale" "$RUN/test.log"
  fi
done
echo "$passed passed, $failed failed"
[ "$failed" -eq 0 ]
