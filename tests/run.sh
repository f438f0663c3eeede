#!/usr/bin/env bash
# Builds the three parts and the tests, then runs the tests under Mono (in Xvfb when no display
# is set). Last line: "N passed, N failed".
set -u
cd "$(dirname "$0")/.."
dotnet build tests/SyveRen.Tests -nologo -v q || { echo "0 passed, 1 failed"; exit 1; }
# frmReg sends to the maker's mail server by name: the tests answer it on this machine.
grep -q "mail.fornecedor.example" /etc/hosts || echo "127.0.0.1 mail.fornecedor.example" >> /etc/hosts
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
# moto_server (S3) lives in the machine's Python.
[ -d "$HOME/.pyenv/shims" ] && export PATH="$PATH:$HOME/.pyenv/shims"
export MONO_IOMAP=all MONO_EVENTLOG_TYPE="local:$PWD/build/eventlog"
run=(timeout 1500 mono "$runner" build/SyveRen.Tests.dll -noshadow -parallel none)
[ -n "${DISPLAY:-}" ] || run=(xvfb-run -a -s "-screen 0 1280x1024x24" "${run[@]}")
"${run[@]}" 2>&1 | tee build/tests.log
rc=${PIPESTATUS[0]}
sum=$(grep -Eo 'Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+, Skipped: [0-9]+' build/tests.log | tail -1)
read -r total errors failed skipped <<<"$(echo "$sum" | tr -dc '0-9 ' | tr -s ' ')"
echo "$((${total:-0} - ${errors:-0} - ${failed:-0} - ${skipped:-0})) passed, $((${errors:-1} + ${failed:-0})) failed, ${skipped:-0} skipped"
exit $rc
